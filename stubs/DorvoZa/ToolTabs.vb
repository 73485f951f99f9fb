' Stand-in for the maker's DorvoZa.ToolTabs library, which can't be had here: a tab strip
' built on the WinForms TabControl. AllowClose lets a middle click on a tab's header close it.
Namespace DorvoZa.ToolTabs
    ' Same order as the WinForms TabAlignment, so one converts to the other.
    Public Enum TabAlignment
        Top
        Bottom
        Left
        Right
    End Enum

    Public Class ToolTabPage
        Inherits TabPage

        Public Sub New(title As String, controls As Control())
            MyBase.New(title)
            ToolTipText = title
            Me.Controls.AddRange(controls)
        End Sub
    End Class

    Public Class ToolTabPageClosedEventArgs
        Inherits EventArgs

        Public ReadOnly Property TabPage As ToolTabPage

        Public Sub New(tabPage As ToolTabPage)
            Me.TabPage = tabPage
        End Sub
    End Class

    Public Class ToolTabControl
        Inherits TabControl

        Public Event TabClosed As EventHandler(Of ToolTabPageClosedEventArgs)

        Public AllowClose, ShowOptionDropDown, SpringTabs As Boolean
        Public TabPageBackground As Color
        Public TabButtonBackColorActive, TabButtonBackColorHover, TabButtonBackColorInactive As Color
        Public TabButtonForeColorActive, TabButtonForeColorHover, TabButtonForeColorInactive As Color
        Public TabButtonFontActive, TabButtonFontHover, TabButtonFontInactive As Font
        Public TabButtonVerticalFontActive, TabButtonVerticalFontHover, TabButtonVerticalFontInactive As Font

        Public Shadows Property Alignment As TabAlignment
            Get
                Return CType(MyBase.Alignment, TabAlignment)
            End Get
            Set(value As TabAlignment)
                MyBase.Alignment = CType(value, Windows.Forms.TabAlignment)
            End Set
        End Property

        Public Property ShowTabTooltips As Boolean
            Get
                Return ShowToolTips
            End Get
            Set(value As Boolean)
                ShowToolTips = value
            End Set
        End Property

        Public Property TabHeight As Integer
            Get
                Return ItemSize.Height
            End Get
            Set(value As Integer)
                ItemSize = New Size(ItemSize.Width, value)
            End Set
        End Property

        Public Sub AddTabPage(page As ToolTabPage)
            page.BackColor = TabPageBackground
            TabPages.Add(page)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not AllowClose OrElse e.Button <> MouseButtons.Middle Then Return
            For i As Integer = 0 To TabCount - 1
                If GetTabRect(i).Contains(e.Location) Then
                    Dim page As ToolTabPage = CType(TabPages(i), ToolTabPage)
                    TabPages.Remove(page)
                    RaiseEvent TabClosed(Me, New ToolTabPageClosedEventArgs(page))
                    Return
                End If
            Next
        End Sub
    End Class
End Namespace
