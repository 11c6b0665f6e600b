Imports Microsoft.WindowsAPICodePack.Taskbar

Public Class ThumbNailToolbarTests

    <Fact>
    Sub EachButtonSetterWritesAllFourStoredValuesOntoItsButton()
        ' The Nothing for Visible only holds a slot; the loop sets the opposite of the current
        ' value so the setter always changes something.
        Dim newValues As New Dictionary(Of String, Object) From {
            {"Enabled", False}, {"Icon", SystemIcons.Warning}, {"Tooltip", "Play"}, {"Visible", Nothing}}
        For n As Integer = 1 To 7
            For Each name As String In newValues.Keys
                ' A fresh toolbar for every property keeps earlier sets from hiding a setter that
                ' writes too little.
                Dim toolbar As New ThumbNailToolbar
                Dim value As Object = If(name = "Visible", Not CallByName(toolbar, "Button" & n & "Visible", CallType.Get), newValues(name))
                CallByName(toolbar, "Button" & n & name, CallType.Let, value)
                Dim button As ThumbnailToolbarButton = CallByName(toolbar, "TTB" & n, CallType.Get)
                Assert.Equal(value, CallByName(toolbar, "Button" & n & name, CallType.Get))
                ' Whichever property was set, the button must carry all four stored values, so
                ' each setter writes the whole set, not just its own.
                Assert.Equal(CallByName(toolbar, "Button" & n & "Enabled", CallType.Get), button.Enabled)
                ' Same, not Equal: the button holds the very Icon object stored on the component.
                Assert.Same(CallByName(toolbar, "Button" & n & "Icon", CallType.Get), button.Icon)
                Assert.Equal(CallByName(toolbar, "Button" & n & "Tooltip", CallType.Get), button.Tooltip)
                Assert.Equal(CallByName(toolbar, "Button" & n & "Visible", CallType.Get), button.Visible)
            Next
        Next
    End Sub

    <Fact>
    Sub SetThumbnailToolbarButtonsHandsTheSevenButtonsToTheFormsWindow()
        Dim toolbar As New ThumbNailToolbar With {.Button1Tooltip = "Play", .Button3Enabled = False}
        Using form As New Form
            Dim text As String = Output(Sub() Assert.Equal(0, ClosingDialogs(Sub() toolbar.SetThumbnailToolbarButtons(form))))
            Assert.Contains("thumbnail toolbar of window " & form.Handle.ToString(), text)
            ' Splitting on the button prefix gives one piece more than there are buttons, so this
            ' counts seven.
            Assert.Equal(7, text.Split({"  button "}, StringSplitOptions.None).Length - 1)
            Assert.Contains("button ""Play"" enabled=True visible=True", text)
            ' Matches Button3: disabled, still with the default tooltip "Button", and hidden
            ' because its visibility was never set.
            Assert.Contains("button ""Button"" enabled=False visible=False", text)
        End Using
    End Sub

    <Fact>
    Sub SetThumbnailToolbarButtonsWithoutAFormShowsTheErrorDialog()
        Dim toolbar As New ThumbNailToolbar
        Assert.Equal(1, ClosingDialogs(Sub() toolbar.SetThumbnailToolbarButtons(Nothing)))
    End Sub

End Class
