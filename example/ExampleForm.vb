''' <summary>A host form that puts the three components to work when it is shown.</summary>
Public Class ExampleForm
    Inherits Form

    ''' <summary>
    ''' Each component is created once with the form, so OnShown below configures the same instances
    ''' it then applies.
    ''' </summary>
    Private ReadOnly Toolbar As New ThumbNailToolbar
    Private ReadOnly Aero As New ExtendAeroComponent
    Private ReadOnly Jumplist As New JumplistButtons

    Shared Sub Main()
        Application.Run(New ExampleForm)
    End Sub

    ''' <summary>
    ''' Runs after the window is shown, so its handle exists for the toolbar and glass calls.
    ''' </summary>
    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Toolbar.Button1Tooltip = "Play"
        Toolbar.Button2Tooltip = "Stop"
        Toolbar.Button2Visible = True
        Toolbar.SetThumbnailToolbarButtons(Me)

        Aero.AeroFull = True
        Aero.SetAero(Me)

        ' The three arrays pair up by index: title, target path and icon file. The tests show that
        ' mismatched lengths give an error dialog instead of a jump list.
        Jumplist.JumplistLinks = {"Notepad", "Calculator"}
        Jumplist.PathList = {"C:\Windows\notepad.exe", "C:\Windows\System32\calc.exe"}
        Jumplist.Images = {"C:\Windows\notepad.exe", "C:\Windows\System32\calc.exe"}
        Jumplist.SetJumplist()
    End Sub

End Class
