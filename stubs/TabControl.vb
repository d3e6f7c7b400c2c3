' Stand-in for the DotNetBar TabControl, which no registry serves here: a strip of tabs above the
' panels, showing only the selected tab's AttachedControl. Only the members that PrivacyCleaner
' uses are here.
Imports System.Drawing.Drawing2D

Namespace DevComponents.DotNetBar

    Public Enum eTabLayoutType
        FixedWithNavigationBox
    End Enum

    Public Enum eBorderType
        None
        SingleLine
    End Enum

    <Flags()> Public Enum eBorderSide
        Left = 1
        Right = 2
        Bottom = 8
    End Enum

    Public Class TabStripTabChangedEventArgs
        Inherits EventArgs

        Public Sub New(ByVal newTab As TabItem)
            Me.NewTab = newTab
        End Sub

        Public ReadOnly Property NewTab As TabItem
    End Class

    Public Class TabItem
        Inherits Component

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AttachedControl As Control
        Public Property Image As Image
        Public Property Name As String = ""
        Public Property Text As String = ""
    End Class

    Public Class ColorEx
        Public Property Color As Color
    End Class

    Public Class ItemStyle
        Public ReadOnly Property BackColor1 As New ColorEx
        Public ReadOnly Property BackColor2 As New ColorEx
        Public ReadOnly Property BorderColor As New ColorEx
        Public Property Border As eBorderType
        Public Property BorderSide As eBorderSide
        Public Property GradientAngle As Integer
    End Class

    ''' <summary>
    ''' The page of one tab: a gradient from BackColor1 to BackColor2, with a line on each
    ''' BorderSide.
    ''' </summary>
    Public Class TabControlPanel
        Inherits Panel

        ''' <summary>
        ''' Stored only: this stub's painting never reads AntiAlias.
        ''' </summary>
        Public Property AntiAlias As Boolean
        Public ReadOnly Property Style As New ItemStyle
        Public Property TabItem As TabItem

        Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
            Dim r As Rectangle = ClientRectangle
            If r.Width = 0 OrElse r.Height = 0 Then Return
            Using brush As New LinearGradientBrush(r, Style.BackColor1.Color, Style.BackColor2.Color, Style.GradientAngle)
                e.Graphics.FillRectangle(brush, r)
            End Using
            If Style.Border = eBorderType.None Then Return
            Using pen As New Pen(Style.BorderColor.Color)
                If (Style.BorderSide And eBorderSide.Left) <> 0 Then e.Graphics.DrawLine(pen, 0, 0, 0, r.Bottom - 1)
                If (Style.BorderSide And eBorderSide.Right) <> 0 Then e.Graphics.DrawLine(pen, r.Right - 1, 0, r.Right - 1, r.Bottom - 1)
                If (Style.BorderSide And eBorderSide.Bottom) <> 0 Then e.Graphics.DrawLine(pen, 0, r.Bottom - 1, r.Right - 1, r.Bottom - 1)
            End Using
        End Sub
    End Class

    Public Class TabControl
        Inherits Control
        Implements ISupportInitialize

        Private Const StripHeight As Integer = 26

        Public Event SelectedTabChanged(ByVal sender As Object, ByVal e As TabStripTabChangedEventArgs)

        ''' <summary>
        ''' Stored only: this stub never lets the user drag tabs into a new order, while DotNetBar
        ''' allows that when CanReorderTabs is True.
        ''' </summary>
        Public Property CanReorderTabs As Boolean
        Public Property SelectedTabFont As Font
        ''' <summary>
        ''' Stored only: this stub lays the tabs out left to right with no navigation box, however
        ''' many there are, unlike DotNetBar, which draws one for this layout.
        ''' </summary>
        Public Property TabLayoutType As eTabLayoutType
        Public ReadOnly Property Tabs As New List(Of TabItem)

        Private selectedIndex As Integer
        Private initializing As Boolean

        Public Sub New()
            DoubleBuffered = True
        End Sub

        ''' <summary>
        ''' A change shows the new tab's page and raises SelectedTabChanged, except while the
        ''' form is being built (between BeginInit and EndInit).
        ''' </summary>
        Public Property SelectedTabIndex As Integer
            Get
                Return selectedIndex
            End Get
            Set(ByVal value As Integer)
                If value = selectedIndex Then Return
                selectedIndex = value
                If initializing Then Return
                ShowSelected()
                RaiseEvent SelectedTabChanged(Me, New TabStripTabChangedEventArgs(Tabs(value)))
            End Set
        End Property

        ' The pages fill what lies below the strip.
        Public Overrides ReadOnly Property DisplayRectangle As Rectangle
            Get
                Return New Rectangle(0, StripHeight, ClientSize.Width, Math.Max(0, ClientSize.Height - StripHeight))
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            initializing = True
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            initializing = False
            ShowSelected()
        End Sub

        Private Sub ShowSelected()
            For i As Integer = 0 To Tabs.Count - 1
                If Tabs(i).AttachedControl IsNot Nothing Then Tabs(i).AttachedControl.Visible = (i = selectedIndex)
            Next
            Invalidate()
        End Sub

        Private Function TabBounds(ByVal index As Integer) As Rectangle
            Dim x As Integer = 0
            For i As Integer = 0 To index
                Dim width As Integer = TextRenderer.MeasureText(Tabs(i).Text, If(SelectedTabFont, Font)).Width + 30
                If i = index Then Return New Rectangle(x, 2, width, StripHeight - 2)
                x += width
            Next
            Return Rectangle.Empty
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            For i As Integer = 0 To Tabs.Count - 1
                If TabBounds(i).Contains(e.Location) Then SelectedTabIndex = i
            Next
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            For i As Integer = 0 To Tabs.Count - 1
                Dim r As Rectangle = TabBounds(i)
                Dim selected As Boolean = (i = selectedIndex)
                e.Graphics.FillRectangle(If(selected, SystemBrushes.Window, SystemBrushes.Control), r)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height)
                If Tabs(i).Image IsNot Nothing Then e.Graphics.DrawImage(Tabs(i).Image, r.X + 4, r.Y + (r.Height - 16) \ 2, 16, 16)
                TextRenderer.DrawText(e.Graphics, Tabs(i).Text, If(selected AndAlso SelectedTabFont IsNot Nothing, SelectedTabFont, Font), New Rectangle(r.X + 22, r.Y, r.Width - 24, r.Height), ForeColor, TextFormatFlags.VerticalCenter)
            Next
            MyBase.OnPaint(e)
        End Sub
    End Class
End Namespace
