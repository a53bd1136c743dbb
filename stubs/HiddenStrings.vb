' STAND-IN for the project's hidden string tables (StringTable, ResourceStrings, GCadRS).
' The real tables are not part of this repository and are not decoded here: every lookup
' returns a marker that names the table and the number, and holds no text of the product.
' The number that DirectCAD.IsRegistered compares the licence with gets a new random value
' in each process, so no licence can ever equal it.

Public NotInheritable Class StringTable
    Private Sub New()
    End Sub

    Public Shared Function a(id As Integer) As String
        Return "StringTable#" & id
    End Function

    Public Shared Function GetString(id As Integer) As String
        Return a(id)
    End Function
End Class

Public NotInheritable Class ResourceStrings
    Private Const LicenceId As Integer = 4118
    Private Shared ReadOnly Unmatchable As String = Guid.NewGuid().ToString("N")

    Private Sub New()
    End Sub

    Public Shared Function a(id As Integer) As String
        If id = LicenceId Then Return Unmatchable
        Return "ResourceStrings#" & id
    End Function

    Public Shared Function GetString(id As Integer) As String
        Return a(id)
    End Function

    Public Shared Function JmLanguageCaption(id As Integer) As String
        Return a(id)
    End Function
End Class

Public NotInheritable Class GCadRS
    Private Sub New()
    End Sub

    Public Shared Function GetResource(id As Integer, section As String) As String
        Return "GCadRS#" & section & "#" & id
    End Function
End Class
