<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module Dialogs

    ''' <summary>Runs the action, closing each modal message box it shows; returns how many were shown.</summary>
    Function ClosingDialogs(ByVal action As Action) As Integer
        Dim shown As Integer = 0
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                           If f.Modal Then
                                               shown += 1
                                               f.Close()
                                           End If
                                       Next
                                   End Sub
            timer.Start()
            action()
        End Using
        Return shown
    End Function

    ''' <summary>Runs the action and returns what it wrote to standard output.</summary>
    Function Output(ByVal action As Action) As String
        Dim original As TextWriter = Console.Out
        Dim writer As New StringWriter
        Console.SetOut(writer)
        Try
            action()
        Finally
            Console.SetOut(original)
        End Try
        Return writer.ToString()
    End Function

End Module
