''' <summary>
''' Checks JumplistButtons through what the taskbar stub prints and through how many modal dialogs
''' ClosingDialogs had to close. Titles, paths and icon files pair by index, and each icon is
''' printed as its file plus index 0. Bad input, such as a short path array or an empty title, gives
''' one error dialog. With the short array nothing reaches the jump list at all.
''' </summary>
Public Class JumplistButtonsTests

    <Fact>
    Sub SetJumplistMakesOneTaskPerTitle()
        Dim jumplist As New JumplistButtons With {
            .JumplistLinks = {"Notepad", "Calculator"},
            .PathList = {"notepad.exe", "calc.exe"},
            .Images = {"notepad.ico", "calc.ico"}}
        Dim text As String = Output(Sub() Assert.Equal(0, ClosingDialogs(AddressOf jumplist.SetJumplist)))
        Assert.Contains("jump list with 2 user tasks", text)
        Assert.Contains("task ""Notepad"" path=notepad.exe icon=notepad.ico,0", text)
        Assert.Contains("task ""Calculator"" path=calc.exe icon=calc.ico,0", text)
    End Sub

    <Fact>
    Sub SetJumplistWithTooFewPathsShowsTheErrorDialog()
        Dim jumplist As New JumplistButtons With {
            .JumplistLinks = {"Notepad", "Calculator"},
            .PathList = {"notepad.exe"},
            .Images = {"notepad.ico", "calc.ico"}}
        Dim text As String = Output(Sub() Assert.Equal(1, ClosingDialogs(AddressOf jumplist.SetJumplist)))
        Assert.DoesNotContain("jump list", text)
    End Sub

    <Fact>
    Sub AddJumplistLinkPutsTheLinkInTheJumpList()
        Dim jumplist As New JumplistButtons
        Dim text As String = Output(Sub() Assert.Equal(0, ClosingDialogs(Sub() jumplist.AddJumplistLink("notepad.exe", "Notepad", "notepad.ico"))))
        Assert.Contains("jump list with 1 user tasks", text)
        Assert.Contains("task ""Notepad"" path=notepad.exe icon=notepad.ico,0", text)
    End Sub

    <Fact>
    Sub AddJumplistLinkWithoutATitleShowsTheErrorDialog()
        Dim jumplist As New JumplistButtons
        ' The empty title makes JumpListLink throw, and the component turns that into one dialog.
        Assert.Equal(1, ClosingDialogs(Sub() jumplist.AddJumplistLink("notepad.exe", "", "notepad.ico")))
    End Sub

    <Fact>
    Sub ClearJumplistLeavesNoUserTask()
        Dim jumplist As New JumplistButtons
        ' Even on a new component, clearing refreshes the jump list, so an empty task list is
        ' printed.
        Assert.Contains("jump list with 0 user tasks", Output(AddressOf jumplist.ClearJumplist))
    End Sub

End Class
