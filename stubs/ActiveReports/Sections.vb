' Stand-in for DataDynamics.ActiveReports (report engine): sections and report controls. See
' ActiveReport.vb. Control state (Text, Visible, Left, ...) persists between rows and pages, as in
' the original engine: what an event handler changes stays changed.
Option Strict Off

Namespace DataDynamics.ActiveReports

    '==========================================================================================
    ' コントロール
    '==========================================================================================
    Public MustInherit Class ARControl
        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property DataField As String = ""
        Public Property Tag As Object
    End Class

    Public MustInherit Class TextControl
        Inherits ARControl
        Public Property Text As String = ""
        Public Property Font As Font = New Font("IPAGothic", 9.0!)
        Public Property Alignment As TextAlignment = TextAlignment.Left
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Empty
        Public Property Border As Boolean
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    Public Class TextBox
        Inherits TextControl
        ''' <summary>The bound or summary value of the last binding; Text is its formatted form.</summary>
        Public Property Value As Object
        Public Property OutputFormat As String = ""
        Public Property SummaryType As SummaryType = SummaryType.None
        Public Property SummaryFunc As SummaryFunc = SummaryFunc.Sum
        Public Property SummaryRunning As SummaryRunning = SummaryRunning.None
        ''' <summary>Name of the group header whose start resets a SubTotal.</summary>
        Public Property SummaryGroup As String = ""
    End Class

    Public Class Shape
        Inherits ARControl
        Public Property LineColor As Color = Color.Black
        Public Property BackColor As Color = Color.Empty
        Public Property LineWeight As Single = 1.0!
    End Class

    Public Class Line
        Inherits ARControl
        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        Public Property LineColor As Color = Color.Black
        Public Property LineWeight As Single = 1.0!
    End Class

    ''' <summary>Controls or sections, by index and by name (names compare without case).</summary>
    Public Class NamedCollection(Of T)
        Inherits System.Collections.ObjectModel.Collection(Of T)

        Private ReadOnly mfncName As Func(Of T, String)

        Friend Sub New(ByVal fncName As Func(Of T, String))
            mfncName = fncName
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As T
            Get
                Return Me.FirstOrDefault(Function(x) String.Equals(mfncName(x), name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class ControlCollection
        Inherits NamedCollection(Of ARControl)
        Public Sub New()
            MyBase.New(Function(ctl) ctl.Name)
        End Sub
    End Class

    '==========================================================================================
    ' セクション
    '==========================================================================================
    Public MustInherit Class Section
        Public Property Name As String = ""
        Public Property Height As Single
        Public Property Visible As Boolean = True
        Public Property BackColor As Color = Color.Empty
        Public ReadOnly Property Controls As New ControlCollection

        Public Event Format As EventHandler
        Public Event BeforePrint As EventHandler
        Public Event AfterPrint As EventHandler

        Friend Sub OnFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnBeforePrint()
            RaiseEvent BeforePrint(Me, EventArgs.Empty)
        End Sub

        Friend Sub OnAfterPrint()
            RaiseEvent AfterPrint(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
        ''' <summary>The column whose change of value starts a new group.</summary>
        Public Property DataField As String = ""
        ''' <summary>Before: every group after the first starts on a new page.</summary>
        Public Property NewPage As NewPage = NewPage.None
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class SectionCollection
        Inherits NamedCollection(Of Section)
        Public Sub New()
            MyBase.New(Function(sec) sec.Name)
        End Sub
    End Class

End Namespace
