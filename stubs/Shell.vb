' Stand-in for the Windows API Code Pack's shell types that src/ calls: StockIcon and IconReference.

Namespace Shell

    Public Enum StockIconIdentifier
        Application = 2
    End Enum

    ''' <summary>A system stock icon; only the application icon is asked for.</summary>
    Public Class StockIcon
        Public Sub New(ByVal identifier As StockIconIdentifier)
        End Sub

        Public ReadOnly Property Icon As Icon
            Get
                Return SystemIcons.Application
            End Get
        End Property
    End Class

    ''' <summary>An icon taken by index from a file.</summary>
    Public Structure IconReference
        Public ReadOnly ModuleName As String
        Public ReadOnly ResourceId As Integer

        Public Sub New(ByVal moduleName As String, ByVal resourceId As Integer)
            Me.ModuleName = moduleName
            Me.ResourceId = resourceId
        End Sub

        Public Overrides Function ToString() As String
            Return ModuleName & "," & ResourceId
        End Function
    End Structure

End Namespace
