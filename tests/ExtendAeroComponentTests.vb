Imports System.Runtime.InteropServices
Imports Margins = Windows7FeaturesControls.ExtendAeroComponent.MARGINS

Public Class ExtendAeroComponentTests

    ''' <summary>
    ''' Reads back the MARGINS value that dwmapi last received, so each test can check what SetAero
    ''' sent.
    ''' </summary>
    <DllImport("dwmapi.dll", EntryPoint:="DwmStandInLastMargins")>
    Shared Sub LastMargins(ByRef margins As Margins)
    End Sub

    Shared Sub AssertDwmGot(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
        Dim got As Margins
        LastMargins(got)
        Assert.Equal({left, top, right, bottom}, {got.Left, got.Top, got.Right, got.Bottom})
    End Sub

    <Fact>
    Sub SetAeroSendsTheStoredMarginsAndFullGlassWhileAeroFull()
        Dim aero As New ExtendAeroComponent With {.AeroLeft = 1, .AeroTop = 2, .AeroRight = 3, .AeroBottom = 4}
        Using form As New Form
            aero.SetAero(form)
            AssertDwmGot(1, 2, 3, 4)
            ' With AeroFull set, the stored margins no longer matter: changing AeroLeft still
            ' sends -1 on every side, which asks the DWM for glass over the whole window.
            aero.AeroFull = True
            aero.AeroLeft = 5
            aero.SetAero(form)
            AssertDwmGot(-1, -1, -1, -1)
        End Using
    End Sub

    <Fact>
    Sub SetAeroFullSendsMinusOneOnEverySide()
        Using form As New Form
            ' The Boolean overload takes full glass as an argument instead of reading AeroFull,
            ' and gives the same -1 on all four sides.
            Call New ExtendAeroComponent().SetAero(form, True)
            AssertDwmGot(-1, -1, -1, -1)
        End Using
    End Sub

    <Fact>
    Sub SetAeroWithMarginsSendsThem()
        Using form As New Form
            Call New ExtendAeroComponent().SetAero(form, 6, 7, 8, 9)
            AssertDwmGot(6, 7, 8, 9)
        End Using
    End Sub

    <Fact>
    Sub SetAeroWithoutAFormShowsTheErrorDialog()
        Dim aero As New ExtendAeroComponent
        ' A missing form is reported through exactly one modal dialog rather than an exception
        ' escaping the call.
        Assert.Equal(1, ClosingDialogs(Sub() aero.SetAero(Nothing)))
    End Sub

    <Fact>
    Sub MoveFormCodeIsAWndProcThatTurnsClientHitsIntoCaptionHits()
        ' MoveFormCode is returned as VB source text, so only key lines are checked: a WndProc
        ' override that turns client hits into caption hits, letting the window be dragged by its
        ' body.
        Dim code As String = New ExtendAeroComponent().MoveFormCode
        Assert.Contains("Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)", code)
        Assert.Contains("If m.Result.ToInt32 = HTCLIENT Then m.Result = IntPtr.op_Explicit(HTCAPTION)", code)
    End Sub

End Class
