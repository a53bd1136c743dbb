Public Class EntityTests

    ''' <summary>
    ''' Runs action while a timer answers each modal form that opens, as a user would. A failure
    ''' inside answer closes the form and is thrown after action.
    ''' </summary>
    Friend Shared Sub Answering(answer As Action(Of Form), action As Action)
        Dim failure As Exception = Nothing
        Using t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToArray()
                                       Try
                                           answer(f)
                                       Catch ex As Exception
                                           failure = ex
                                           f.Close()
                                       End Try
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        If failure IsNot Nothing Then Throw failure
    End Sub

End Class
