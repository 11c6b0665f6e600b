' Wraps two Windows shell features as designer components. ExtendAeroComponent keeps four glass
' margins, packs them into a MARGINS structure and passes it, with a form's window handle, to the
' DWM call that extends the frame into the client area. It can also hand out, as text, a WndProc
' override that lets the form be dragged by its client area. JumplistButtons turns three parallel
' string arrays of titles, target paths and icon files into taskbar jump list user tasks. Every
' public method except ClearJumplist catches exceptions and shows them in an error dialog instead
' of passing them on.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.WindowsAPICodePack.Taskbar
Imports Microsoft.WindowsAPICodePack.Shell


Public Class ExtendAeroComponent
    Inherits Component

    <DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As System.IntPtr, ByRef dwmMargins As MARGINS) As Integer
    End Function

    ''' <summary>
    ''' The fields must stay in this declared order, Left, Right, Top, Bottom, because the structure
    ''' is passed by reference to native code and its layout must match the native margins
    ''' structure.
    ''' </summary>
    Structure MARGINS
        Public Left As Integer
        Public Right As Integer
        Public Top As Integer
        Public Bottom As Integer
    End Structure

    ' Fields

    Dim AT, AL, AB, AR As Integer
    ''' <summary>
    ''' While AF is True the four margin setters ignore new values, so the margins stay at -1.
    ''' </summary>
    Dim AF As Boolean

    ' Properties & Methods

    Public Property AeroTop() As Integer
        Get
            Return AT
        End Get
        Set(ByVal Value As Integer)
            ' Writes are dropped while full-window glass is on, and the other three margin setters
            ' follow the same rule.
            If AeroFull = True Then
                Exit Property
            Else
                AT = Value
            End If
        End Set
    End Property

    Public Property AeroLeft() As Integer
        Get
            Return AL
        End Get
        Set(ByVal Value As Integer)
            If AeroFull = True Then
                Exit Property
            Else
                AL = Value
            End If
        End Set
    End Property

    Public Property AeroBottom() As Integer
        Get
            Return AB
        End Get
        Set(ByVal Value As Integer)
            If AeroFull = True Then
                Exit Property
            Else
                AB = Value
            End If
        End Set
    End Property

    Public Property AeroRight() As Integer
        Get
            Return AR
        End Get
        Set(ByVal Value As Integer)
            If AeroFull = True Then
                Exit Property
            Else
                AR = Value
            End If
        End Set
    End Property

    Public Property AeroFull() As Boolean
        Get
            Return AF
        End Get
        Set(ByVal Value As Boolean)
            ' The margins are set to -1 before AF changes because the margin setters check
            ' AeroFull and would skip the write if it were already True. Setting AeroFull back to
            ' False leaves the margins at -1 until they are set again.
            If Value = True Then
                AeroTop = -1
                AeroLeft = -1
                AeroBottom = -1
                AeroRight = -1
            End If
            AF = Value
        End Set
    End Property

    ''' <summary>
    ''' This only returns source text for the hosting form to paste in, and the component applies
    ''' nothing itself. The code turns a client-area hit-test result into a caption result, so the
    ''' user can drag the form from anywhere inside it, which matters when glass covers the title
    ''' bar.
    ''' </summary>
    Public ReadOnly Property MoveFormCode() As String
        Get
            Return "Const WM_NCHITTEST As Integer = &H84" & vbCrLf & "Const HTCLIENT As Integer = &H1" & vbCrLf & "Const HTCAPTION As Integer = &H2" & vbCrLf & "Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)" & vbCrLf & "Select Case m.Msg" & vbCrLf & "Case WM_NCHITTEST" & vbCrLf & "MyBase.WndProc(m)" & vbCrLf & "If m.Result.ToInt32 = HTCLIENT Then m.Result = IntPtr.op_Explicit(HTCAPTION)" & vbCrLf & "Case Else" & vbCrLf & "MyBase.WndProc(m)" & vbCrLf & "End Select" & vbCrLf & "End Sub"
        End Get
    End Property

    ''' <summary>
    ''' This uses the stored margin properties. For example, AeroTop 40 with the others 0 extends
    ''' glass 40 pixels down from the top edge, while AeroFull leaves all four at -1 for
    ''' whole-window glass. The call's integer result is not examined.
    ''' </summary>
    Public Sub SetAero(ByVal Window As Form)
        Try
            Dim myMargins As New MARGINS
            myMargins.Left = AeroLeft
            myMargins.Top = AeroTop
            myMargins.Right = AeroRight
            myMargins.Bottom = AeroBottom
            DwmExtendFrameIntoClientArea(Window.Handle, myMargins)
        Catch ex As Exception
            MessageBox.Show("An error has occured. See the following technical details:" & vbCrLf & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' All four margins are -1 whatever the Boolean argument is, which gives glass over the whole
    ''' client area, and the stored properties are neither read nor changed.
    ''' </summary>
    Public Sub SetAero(ByVal Window As Form, ByVal AeroFull As Boolean)
        Try
            Dim myMargins As New MARGINS
            myMargins.Left = -1
            myMargins.Top = -1
            myMargins.Right = -1
            myMargins.Bottom = -1
            DwmExtendFrameIntoClientArea(Window.Handle, myMargins)
        Catch ex As Exception
            MessageBox.Show("An error has occured. See the following technical details:" & vbCrLf & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This takes the margins straight from the arguments and leaves the stored properties
    ''' unchanged.
    ''' </summary>
    Public Sub SetAero(ByVal Window As Form, ByVal CurrentAeroLeft As Integer, ByVal CurrentAeroTop As Integer, ByVal CurrentAeroRight As Integer, ByVal CurrentAeroBottom As Integer)
        Try
            Dim myMargins As New MARGINS
            myMargins.Left = CurrentAeroLeft
            myMargins.Top = CurrentAeroTop
            myMargins.Right = CurrentAeroRight
            myMargins.Bottom = CurrentAeroBottom
            DwmExtendFrameIntoClientArea(Window.Handle, myMargins)
        Catch ex As Exception
            MessageBox.Show("An error has occured. See the following technical details:" & vbCrLf & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class

Public Class JumplistButtons
    Inherits Component

    ''' <summary>
    ''' This replaces the existing user tasks with one task per entry in JumplistLinks. If any of
    ''' the three arrays is unset, the loop throws and the error goes to the dialog before Refresh
    ''' runs.
    ''' </summary>
    Public Sub SetJumplist()
        Try
            Dim taskbarList As JumpList = JumpList.CreateJumpList
            taskbarList.ClearAllUserTasks()
            ' The three arrays are matched by index; JumplistLinks_ sets the count, so PathList_ and
            ' Images_ need at least as many entries.
            For B As Integer = 0 To JumplistLinks_.Length - 1
                Dim jumpLink As New JumpListLink(PathList_(B), JumplistLinks_(B))
                ' Icon index 0 picks the first icon in the given file.
                jumpLink.IconReference = New IconReference(Images_(B), 0)
                taskbarList.AddUserTasks(jumpLink)
            Next B
            taskbarList.KnownCategoryToDisplay = CType(3, JumpListKnownCategoryType)
            ' Changes made to the jump list object reach the taskbar only when Refresh runs.
            taskbarList.Refresh()
        Catch ex As Exception
            MessageBox.Show("An error has occured. See the following technical details:" & vbCrLf & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' This adds one task without clearing existing tasks first, unlike SetJumplist, and it neither
    ''' reads nor updates the three arrays.
    ''' </summary>
    Public Sub AddJumplistLink(ByVal Path As String, ByVal Title As String, ByVal IconLocation As String)
        Try
            Dim taskbarList As JumpList = JumpList.CreateJumpList
            Dim jumpLink As New JumpListLink(Path, Title)
            jumpLink.IconReference = New IconReference(IconLocation, 0)
            taskbarList.AddUserTasks(jumpLink)
            taskbarList.KnownCategoryToDisplay = CType(3, JumpListKnownCategoryType)
            taskbarList.Refresh()
        Catch ex As Exception
            MessageBox.Show("An error has occured. See the following technical details:" & vbCrLf & vbCrLf & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' There is no Try block here, so any exception from the jump list calls reaches the caller
    ''' instead of a dialog.
    ''' </summary>
    Public Sub ClearJumplist()
        Dim taskbarList As JumpList = JumpList.CreateJumpList
        taskbarList.ClearAllUserTasks()
        taskbarList.KnownCategoryToDisplay = CType(3, JumpListKnownCategoryType)
        taskbarList.Refresh()
    End Sub

    Dim JumplistLinks_ As String()
    Dim PathList_ As String()
    Dim Images_ As String()

    ''' <summary>
    ''' The setter keeps the caller's array reference, so later edits to that array are seen by the
    ''' next SetJumplist call.
    ''' </summary>
    Public Property JumplistLinks() As String()
        Get
            Return JumplistLinks_
        End Get
        Set(ByVal value As String())
            JumplistLinks_ = value
        End Set
    End Property

    Public Property PathList() As String()
        Get
            Return PathList_
        End Get
        Set(ByVal value As String())
            PathList_ = value
        End Set
    End Property

    Public Property Images() As String()
        Get
            Return Images_
        End Get
        Set(ByVal value As String())
            Images_ = value
        End Set
    End Property

End Class
