' Attaches seven taskbar thumbnail toolbar buttons to a form's window and exposes each button's
' enabled state, icon, tooltip and visibility as component properties. Each button's four settings
' live in private backing fields. Every property setter stores its value and then writes all four
' fields of that button onto the matching ThumbnailToolbarButton, so the live button always
' matches the stored state. The buttons are built with a stock application icon and an
' "Application" tooltip, and they keep those until a setter for that button runs.
' SetThumbnailToolbarButtons registers the buttons with a form's window.
Imports System.ComponentModel
Imports System.Drawing
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports Microsoft.WindowsAPICodePack.Shell

''' <summary>
''' Inheriting Component lets the toolbar sit in a form's component tray, where its Button
''' properties can be edited at design time.
''' </summary>
Public NotInheritable Class ThumbNailToolbar
    Inherits Component

    ''' <summary>
    ''' The seven buttons are all built the same way, with the shell's stock application icon and
    ''' the tooltip "Application". They are public WithEvents fields, so the host can attach
    ''' handlers to their events directly.
    ''' </summary>
    Public WithEvents TTB1 As New ThumbnailToolbarButton(New StockIcon(StockIconIdentifier.Application).Icon, "Application")
    Public WithEvents TTB2 As New ThumbnailToolbarButton(New StockIcon(StockIconIdentifier.Application).Icon, "Application")
    Public WithEvents TTB3 As New ThumbnailToolbarButton(New StockIcon(StockIconIdentifier.Application).Icon, "Application")
    Public WithEvents TTB4 As New ThumbnailToolbarButton(New StockIcon(StockIconIdentifier.Application).Icon, "Application")
    Public WithEvents TTB5 As New ThumbnailToolbarButton(New StockIcon(StockIconIdentifier.Application).Icon, "Application")
    Public WithEvents TTB6 As New ThumbnailToolbarButton(New StockIcon(StockIconIdentifier.Application).Icon, "Application")
    Public WithEvents TTB7 As New ThumbnailToolbarButton(New StockIcon(StockIconIdentifier.Application).Icon, "Application")

    ''' <summary>
    ''' Registers TTB1 to TTB7, in that order, on the taskbar thumbnail of the given form by passing
    ''' the form's window handle. Reading Handle creates the window handle if the form has none yet.
    ''' </summary>
    Public Sub SetThumbnailToolbarButtons(ByVal Window As Form)
        ' Any exception from reading the handle or from the taskbar call is caught here and never
        ' reaches the caller. The caller only sees the error dialog and cannot tell from the
        ' return whether the buttons were added.
        Try
            TaskbarManager.Instance.ThumbnailToolbars.AddButtons(Window.Handle, TTB1, TTB2, TTB3, TTB4, TTB5, TTB6, TTB7)
        Catch ex As Exception
            ' The dialog shows a fixed prefix, two line breaks and only ex.Message, with an empty
            ' caption. The stack trace and inner exceptions are not shown.
            MessageBox.Show("An error has occured. See the following technical details:" & vbNewLine & vbNewLine & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private E1 As Boolean = True
    ''' <summary>
    ''' Every button's icon field starts with the same StartHovered icon from the project resources,
    ''' not the stock icon the buttons were built with.
    ''' </summary>
    Private I1 As Icon = My.Resources.StartHovered
    Private T1 As String = "Button"
    Private V1 As Boolean = True

    ''' <summary>
    ''' Button 2's fields, like those of buttons 3 to 7, start with V False. For example, if the
    ''' host sets only Button2Tooltip to "Next", the setter pushes Enabled True, the StartHovered
    ''' icon, "Next" and Visible False, which hides button 2.
    ''' </summary>
    Private E2 As Boolean = True
    Private I2 As Icon = My.Resources.StartHovered
    Private T2 As String = "Button"
    Private V2 As Boolean = False

    Private E3 As Boolean = True
    Private I3 As Icon = My.Resources.StartHovered
    Private T3 As String = "Button"
    Private V3 As Boolean = False

    Private E4 As Boolean = True
    Private I4 As Icon = My.Resources.StartHovered
    Private T4 As String = "Button"
    Private V4 As Boolean = False

    Private E5 As Boolean = True
    Private I5 As Icon = My.Resources.StartHovered
    Private T5 As String = "Button"
    Private V5 As Boolean = False

    Private E6 As Boolean = True
    Private I6 As Icon = My.Resources.StartHovered
    Private T6 As String = "Button"
    Private V6 As Boolean = False

    Private E7 As Boolean = True
    Private I7 As Icon = My.Resources.StartHovered
    Private T7 As String = "Button"
    Private V7 As Boolean = False


    ''' <summary>
    ''' The getter returns the stored field, not the live button's state. Any change made directly
    ''' through TTB1 is not reflected here and is overwritten by the next Button1 setter.
    ''' </summary>
    Public Property Button1Enabled As Boolean
        Get
            Return E1
        End Get
        Set(value As Boolean)
            ' The field is stored before the With block because the block reads all four fields,
            ' including this one.
            E1 = value
            ' All four properties are pushed, not just the one that changed. This keeps the button
            ' in step with the fields, and the first setter call also replaces the constructor's
            ' icon and tooltip.
            With TTB1
                .Enabled = E1
                .Icon = I1
                .Tooltip = T1
                .Visible = V1
            End With
        End Set
    End Property

    ''' <summary>
    ''' The Icon instance is stored as given and handed to TTB1 as is; the setter makes no copy.
    ''' </summary>
    Public Property Button1Icon As Icon
        Get
            Return I1
        End Get
        Set(value As Icon)
            I1 = value
            With TTB1
                .Enabled = E1
                .Icon = I1
                .Tooltip = T1
                .Visible = V1
            End With
        End Set
    End Property


    ''' <summary>
    ''' The tooltip string is passed to TTB1 as is, with no length check or trimming.
    ''' </summary>
    Public Property Button1Tooltip As String
        Get
            Return T1
        End Get
        Set(value As String)
            T1 = value
            With TTB1
                .Enabled = E1
                .Icon = I1
                .Tooltip = T1
                .Visible = V1
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 1's Visible field starts True, so button 1 stays shown after any Button1 setter
    ''' unless this property is set to False.
    ''' </summary>
    Public Property Button1Visible As Boolean
        Get
            Return V1
        End Get
        Set(value As Boolean)
            V1 = value
            With TTB1
                .Enabled = E1
                .Icon = I1
                .Tooltip = T1
                .Visible = V1
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 2 repeats button 1's pattern with E2, I2, T2 and V2. Any setter also writes Visible
    ''' from V2, which starts False.
    ''' </summary>
    Public Property Button2Enabled As Boolean
        Get
            Return E2
        End Get
        Set(value As Boolean)
            E2 = value
            With TTB2
                .Enabled = E2
                .Icon = I2
                .Tooltip = T2
                .Visible = V2
            End With
        End Set
    End Property

    ''' <summary>
    ''' Replacing button 2's icon also re-applies its enabled, tooltip and visible fields.
    ''' </summary>
    Public Property Button2Icon As Icon
        Get
            Return I2
        End Get
        Set(value As Icon)
            I2 = value
            With TTB2
                .Enabled = E2
                .Icon = I2
                .Tooltip = T2
                .Visible = V2
            End With
        End Set
    End Property


    ''' <summary>
    ''' Setting button 2's tooltip alone hides the button unless Button2Visible has already been set
    ''' True.
    ''' </summary>
    Public Property Button2Tooltip As String
        Get
            Return T2
        End Get
        Set(value As String)
            T2 = value
            With TTB2
                .Enabled = E2
                .Icon = I2
                .Tooltip = T2
                .Visible = V2
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 2 can only be shown by setting this property to True, because V2 starts False.
    ''' </summary>
    Public Property Button2Visible As Boolean
        Get
            Return V2
        End Get
        Set(value As Boolean)
            V2 = value
            With TTB2
                .Enabled = E2
                .Icon = I2
                .Tooltip = T2
                .Visible = V2
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 3 follows the same pattern with E3, I3, T3 and V3, and it is hidden by default once
    ''' any of its setters runs.
    ''' </summary>
    Public Property Button3Enabled As Boolean
        Get
            Return E3
        End Get
        Set(value As Boolean)
            E3 = value
            With TTB3
                .Enabled = E3
                .Icon = I3
                .Tooltip = T3
                .Visible = V3
            End With
        End Set
    End Property

    ''' <summary>
    ''' The stored icon I3 is pushed together with the other three fields of button 3.
    ''' </summary>
    Public Property Button3Icon As Icon
        Get
            Return I3
        End Get
        Set(value As Icon)
            I3 = value
            With TTB3
                .Enabled = E3
                .Icon = I3
                .Tooltip = T3
                .Visible = V3
            End With
        End Set
    End Property


    ''' <summary>
    ''' The tooltip is kept in T3 and re-applied with the rest of button 3's state.
    ''' </summary>
    Public Property Button3Tooltip As String
        Get
            Return T3
        End Get
        Set(value As String)
            T3 = value
            With TTB3
                .Enabled = E3
                .Icon = I3
                .Tooltip = T3
                .Visible = V3
            End With
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True is needed to show button 3 after any other Button3 setter has run.
    ''' </summary>
    Public Property Button3Visible As Boolean
        Get
            Return V3
        End Get
        Set(value As Boolean)
            V3 = value
            With TTB3
                .Enabled = E3
                .Icon = I3
                .Tooltip = T3
                .Visible = V3
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 4 follows the same pattern with E4, I4, T4 and V4.
    ''' </summary>
    Public Property Button4Enabled As Boolean
        Get
            Return E4
        End Get
        Set(value As Boolean)
            E4 = value
            With TTB4
                .Enabled = E4
                .Icon = I4
                .Tooltip = T4
                .Visible = V4
            End With
        End Set
    End Property

    ''' <summary>
    ''' The icon goes to TTB4 together with its enabled, tooltip and visibility fields.
    ''' </summary>
    Public Property Button4Icon As Icon
        Get
            Return I4
        End Get
        Set(value As Icon)
            I4 = value
            With TTB4
                .Enabled = E4
                .Icon = I4
                .Tooltip = T4
                .Visible = V4
            End With
        End Set
    End Property


    ''' <summary>
    ''' Writing the tooltip also pushes V4, which defaults to False.
    ''' </summary>
    Public Property Button4Tooltip As String
        Get
            Return T4
        End Get
        Set(value As String)
            T4 = value
            With TTB4
                .Enabled = E4
                .Icon = I4
                .Tooltip = T4
                .Visible = V4
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 4 stays hidden after any Button4 setter unless this property is set to True.
    ''' </summary>
    Public Property Button4Visible As Boolean
        Get
            Return V4
        End Get
        Set(value As Boolean)
            V4 = value
            With TTB4
                .Enabled = E4
                .Icon = I4
                .Tooltip = T4
                .Visible = V4
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 5 follows the same pattern with E5, I5, T5 and V5.
    ''' </summary>
    Public Property Button5Enabled As Boolean
        Get
            Return E5
        End Get
        Set(value As Boolean)
            E5 = value
            With TTB5
                .Enabled = E5
                .Icon = I5
                .Tooltip = T5
                .Visible = V5
            End With
        End Set
    End Property

    ''' <summary>
    ''' The icon setter re-applies all of button 5's stored state.
    ''' </summary>
    Public Property Button5Icon As Icon
        Get
            Return I5
        End Get
        Set(value As Icon)
            I5 = value
            With TTB5
                .Enabled = E5
                .Icon = I5
                .Tooltip = T5
                .Visible = V5
            End With
        End Set
    End Property


    ''' <summary>
    ''' The tooltip setter also pushes V5, so button 5 is hidden unless Button5Visible was set True.
    ''' </summary>
    Public Property Button5Tooltip As String
        Get
            Return T5
        End Get
        Set(value As String)
            T5 = value
            With TTB5
                .Enabled = E5
                .Icon = I5
                .Tooltip = T5
                .Visible = V5
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button5Visible is the only way to turn V5 on.
    ''' </summary>
    Public Property Button5Visible As Boolean
        Get
            Return V5
        End Get
        Set(value As Boolean)
            V5 = value
            With TTB5
                .Enabled = E5
                .Icon = I5
                .Tooltip = T5
                .Visible = V5
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 6 follows the same pattern with E6, I6, T6 and V6.
    ''' </summary>
    Public Property Button6Enabled As Boolean
        Get
            Return E6
        End Get
        Set(value As Boolean)
            E6 = value
            With TTB6
                .Enabled = E6
                .Icon = I6
                .Tooltip = T6
                .Visible = V6
            End With
        End Set
    End Property

    ''' <summary>
    ''' The icon is stored in I6 and pushed together with the other three fields of button 6.
    ''' </summary>
    Public Property Button6Icon As Icon
        Get
            Return I6
        End Get
        Set(value As Icon)
            I6 = value
            With TTB6
                .Enabled = E6
                .Icon = I6
                .Tooltip = T6
                .Visible = V6
            End With
        End Set
    End Property


    ''' <summary>
    ''' Setting button 6's tooltip writes all four of its fields to TTB6.
    ''' </summary>
    Public Property Button6Tooltip As String
        Get
            Return T6
        End Get
        Set(value As String)
            T6 = value
            With TTB6
                .Enabled = E6
                .Icon = I6
                .Tooltip = T6
                .Visible = V6
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button6Visible must be set True for button 6 to show once any Button6 setter has run.
    ''' </summary>
    Public Property Button6Visible As Boolean
        Get
            Return V6
        End Get
        Set(value As Boolean)
            V6 = value
            With TTB6
                .Enabled = E6
                .Icon = I6
                .Tooltip = T6
                .Visible = V6
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button 7, the last button registered by SetThumbnailToolbarButtons, follows the same pattern
    ''' with E7, I7, T7 and V7.
    ''' </summary>
    Public Property Button7Enabled As Boolean
        Get
            Return E7
        End Get
        Set(value As Boolean)
            E7 = value
            With TTB7
                .Enabled = E7
                .Icon = I7
                .Tooltip = T7
                .Visible = V7
            End With
        End Set
    End Property

    ''' <summary>
    ''' The icon setter re-applies all four of button 7's stored fields.
    ''' </summary>
    Public Property Button7Icon As Icon
        Get
            Return I7
        End Get
        Set(value As Icon)
            I7 = value
            With TTB7
                .Enabled = E7
                .Icon = I7
                .Tooltip = T7
                .Visible = V7
            End With
        End Set
    End Property


    ''' <summary>
    ''' The tooltip setter also writes V7, which defaults to False.
    ''' </summary>
    Public Property Button7Tooltip As String
        Get
            Return T7
        End Get
        Set(value As String)
            T7 = value
            With TTB7
                .Enabled = E7
                .Icon = I7
                .Tooltip = T7
                .Visible = V7
            End With
        End Set
    End Property

    ''' <summary>
    ''' Button7Visible is the only way to turn V7 on, and with it button 7's visibility.
    ''' </summary>
    Public Property Button7Visible As Boolean
        Get
            Return V7
        End Get
        Set(value As Boolean)
            V7 = value
            With TTB7
                .Enabled = E7
                .Icon = I7
                .Tooltip = T7
                .Visible = V7
            End With
        End Set
    End Property

End Class
