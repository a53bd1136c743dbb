' Writes timestamped, level-tagged lines to a text file in the application's base directory, named
' once at construction from the current time. The four public level methods all go through Log,
' which checks on every call that AppUtilities.CadInstance exists and has DebugOn set, so toggling
' DebugOn takes effect immediately.
Imports System.IO

Namespace DormeToCad
Public Class _Logger

    Public FileName As String
    Public Sub New()
        FileName = AppDomain.CurrentDomain.BaseDirectory & StringTable.a(5237) & DateTime.Now.ToString(StringTable.a(5686)) & StringTable.a(5643)
        ' The name is always built, so debug switched on later still logs; only a present
        ' instance with debug off skips the first entry, and with no instance Log writes nothing.
        If AppUtilities.CadInstance IsNot Nothing Then
            If AppUtilities.CadInstance.DebugOn = False Then
                Exit Sub
            End If
        End If

        Info(StringTable.a(6094))
    End Sub

    Private Function Exists() As Boolean

        Return File.Exists(FileName)

    End Function

    Private Sub Log(level As String, msg As String)
        ' Both checks run on every entry, so nothing is written while no CAD instance exists or
        ' debug is off.
        If AppUtilities.CadInstance Is Nothing Then
            Exit Sub
        End If
        If AppUtilities.CadInstance.DebugOn = False Then
            Exit Sub
        End If
        ' Any exception from opening or writing is swallowed, so a logging failure never reaches
        ' the caller and that entry is lost.
        Try

            ' Exists() serves as the append flag, so an existing file is extended rather than
            ' overwritten. The file is opened and closed for each entry, so earlier lines are
            ' already on disk.
            Using xWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(Me.FileName, Me.Exists())
                xWriter.WriteLine(DateTime.Now.ToString(StringTable.a(5932)) & StringTable.a(5950) & level & StringTable.a(5950) & msg)
                xWriter.Close()
            End Using

        Catch ex As Exception
        End Try
    End Sub

    Public Sub Info(msg As String)
        Log(StringTable.a(5888), msg)
    End Sub

    Public Sub Debug(msg As String)
        Log(StringTable.a(4437), msg)
    End Sub

    Public Sub Warn(msg As String)
        Log(StringTable.a(4447), msg)
    End Sub

    Public Sub Err(msg As String)
        Log(StringTable.a(4769), msg)
    End Sub

End Class
End Namespace
