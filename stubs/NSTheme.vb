' Stand-in for the NS theme controls, a third-party Windows Forms theme that no package registry
' serves. Each control is the plain Windows Forms control with the members that Form1.Designer.vb
' sets; NSCheckBox and NSRadioButton raise CheckedChanged(sender) as the theme does.

''' <summary>A colour entry of the theme. The form hands NSTheme an empty list.</summary>
Public Class Bloom
End Class

''' <summary>The form's frame: paints Text as the title and, while Movable, dragging the title moves the form.</summary>
Public Class NSTheme
    Inherits ContainerControl

    Private Const TitleHeight As Integer = 30
    Private dragStart As Point?

    Public Property AccentOffset As Integer
    Public Property BorderStyle As FormBorderStyle
    Public Property Colors As Bloom()
    Public Property Customization As String
    Public Property Image As Image
    Public Property Movable As Boolean
    Public Property NoRounding As Boolean
    Public Property Sizable As Boolean
    Public Property SmartBounds As Boolean
    Public Property StartPosition As FormStartPosition
    Public Property TransparencyKey As Color
    Public Property Transparent As Boolean

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Using title As New Font(Font.FontFamily, 10, FontStyle.Bold)
            TextRenderer.DrawText(e.Graphics, Text, title, New Rectangle(0, 0, Width, TitleHeight), Color.White)
        End Using
        e.Graphics.DrawRectangle(Pens.DimGray, 0, 0, Width - 1, Height - 1)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If Movable AndAlso e.Button = MouseButtons.Left AndAlso e.Y < TitleHeight Then dragStart = e.Location
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If dragStart.HasValue AndAlso FindForm() IsNot Nothing Then
            FindForm().Location += New Size(e.X - dragStart.Value.X, e.Y - dragStart.Value.Y)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        dragStart = Nothing
    End Sub
End Class

''' <summary>A framed panel that shows Title as its caption.</summary>
Public Class NSGroupBox
    Inherits Panel

    Private _title As String = ""

    Public Property DrawSeperator As Boolean
    Public Property SubTitle As String

    Public Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            _title = value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        BackColor = Color.FromArgb(60, 60, 60)
    End Sub

    ' The caption is painted with the background, so that a transparent child (the ASCOM LED's
    ' ShapeContainer) leaves it visible.
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        e.Graphics.DrawRectangle(Pens.DimGray, 0, 0, Width - 1, Height - 1)
        TextRenderer.DrawText(e.Graphics, Title, Font, New Point(6, 8), Color.White)
    End Sub
End Class

Public Class NSButton
    Inherits Button
End Class

Public Class NSTextBox
    Inherits TextBox
End Class

Public Class NSTrackBar
    Inherits TrackBar
End Class

Public Class NSCheckBox
    Inherits CheckBox

    Public Shadows Event CheckedChanged(sender As Object)

    Public Sub New()
        ForeColor = Color.White
    End Sub

    Protected Overrides Sub OnCheckedChanged(e As EventArgs)
        MyBase.OnCheckedChanged(e)
        RaiseEvent CheckedChanged(Me)
    End Sub
End Class

''' <summary>Radio buttons in one container exclude each other.</summary>
Public Class NSRadioButton
    Inherits RadioButton

    Public Shadows Event CheckedChanged(sender As Object)

    Public Sub New()
        ForeColor = Color.White
    End Sub

    Protected Overrides Sub OnCheckedChanged(e As EventArgs)
        MyBase.OnCheckedChanged(e)
        RaiseEvent CheckedChanged(Me)
    End Sub
End Class
