' Stand-in for the Windows API Code Pack's taskbar types that src/ calls. The Windows taskbar is
' not on this machine: what it would be handed is written to standard output instead.
Imports Microsoft.WindowsAPICodePack.Shell

Namespace Taskbar

    Public Class TaskbarManager
        Public Shared ReadOnly Property Instance As New TaskbarManager
        Public ReadOnly Property ThumbnailToolbars As New ThumbnailToolbarManager
    End Class

    Public Class ThumbnailToolbarManager
        ''' <summary>Hands one window's buttons to the taskbar.</summary>
        Public Sub AddButtons(ByVal windowHandle As IntPtr, ByVal ParamArray buttons As ThumbnailToolbarButton())
            ' The Code Pack's AddButtons throws on a zero window handle and on a null, empty or
            ' more-than-seven button list. This stub prints whatever it is given.
            Console.WriteLine("taskbar: thumbnail toolbar of window " & windowHandle.ToString())
            For Each b As ThumbnailToolbarButton In buttons
                Console.WriteLine("  button """ & b.Tooltip & """ enabled=" & b.Enabled & " visible=" & b.Visible)
            Next
        End Sub
    End Class

    Public Class ThumbnailToolbarButton
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Icon As Icon
        Public Property Tooltip As String

        Public Sub New(ByVal icon As Icon, ByVal tooltip As String)
            Me.Icon = icon
            Me.Tooltip = tooltip
        End Sub
    End Class

    Public Enum JumpListKnownCategoryType
        Neither
        Recent
        Frequent
    End Enum

    Public Interface IJumpListTask
    End Interface

    Public Class JumpListLink
        Implements IJumpListTask

        Public ReadOnly Property Path As String
        Public ReadOnly Property Title As String
        Public Property IconReference As IconReference

        Public Sub New(ByVal pathValue As String, ByVal titleValue As String)
            If String.IsNullOrEmpty(pathValue) Then Throw New ArgumentNullException(NameOf(pathValue), "A jump list link needs a path.")
            If String.IsNullOrEmpty(titleValue) Then Throw New ArgumentNullException(NameOf(titleValue), "A jump list link needs a title.")
            Path = pathValue
            Title = titleValue
        End Sub
    End Class

    ''' <summary>The application's jump list: it keeps its user tasks until Refresh hands them to the taskbar.</summary>
    Public Class JumpList
        Private ReadOnly tasks As New List(Of IJumpListTask)

        Public Property KnownCategoryToDisplay As JumpListKnownCategoryType

        Public Shared Function CreateJumpList() As JumpList
            Return New JumpList
        End Function

        Public Sub ClearAllUserTasks()
            tasks.Clear()
        End Sub

        Public Sub AddUserTasks(ByVal ParamArray tasks As IJumpListTask())
            Me.tasks.AddRange(tasks)
        End Sub

        Public Sub Refresh()
            Console.WriteLine("taskbar: jump list with " & tasks.Count & " user tasks, known category " & KnownCategoryToDisplay.ToString())
            For Each link As JumpListLink In tasks
                Console.WriteLine("  task """ & link.Title & """ path=" & link.Path & " icon=" & link.IconReference.ToString())
            Next
        End Sub
    End Class

End Namespace
