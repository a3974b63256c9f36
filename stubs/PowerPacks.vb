' Stand-in for Microsoft.VisualBasic.PowerPacks (ShapeContainer, Shape, OvalShape, FillStyle),
' which is not to be had here: a container that paints the oval shapes given to it.
Namespace Global.Microsoft.VisualBasic.PowerPacks

    ''' <summary>
    ''' Only a transparent and a solid fill exist here, whereas the PowerPacks FillStyle also offers
    ''' hatch patterns.
    ''' </summary>
    Public Enum FillStyle
        Transparent
        Solid
    End Enum

    Public MustInherit Class Shape
        Friend Container As ShapeContainer
        Public Property Name As String

        Friend MustOverride Sub Draw(g As Graphics)
    End Class

    ''' <summary>An ellipse at Location and Size; a new FillColor repaints it.</summary>
    Public Class OvalShape
        Inherits Shape

        Private _fillColor As Color

        Public Property BorderColor As Color = Color.Black
        Public Property FillStyle As FillStyle
        Public Property Location As Point
        Public Property Size As Size

        Public Property FillColor As Color
            Get
                Return _fillColor
            End Get
            Set(value As Color)
                _fillColor = value
                If Container IsNot Nothing Then Container.Invalidate()
            End Set
        End Property

        Friend Overrides Sub Draw(g As Graphics)
            Dim bounds As New Rectangle(Location, Size)
            If FillStyle = FillStyle.Solid Then
                Using fill As New SolidBrush(FillColor)
                    g.FillEllipse(fill, bounds)
                End Using
            End If
            Using border As New Pen(BorderColor)
                g.DrawEllipse(border, bounds)
            End Using
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits List(Of Shape)

        Private ReadOnly owner As ShapeContainer

        Friend Sub New(owner As ShapeContainer)
            Me.owner = owner
        End Sub

        Public Overloads Sub AddRange(shapes As Shape())
            For Each member In shapes
                member.Container = owner
                Add(member)
            Next
            owner.Invalidate()
        End Sub
    End Class

    ''' <summary>A transparent surface over its parent that paints its shapes.</summary>
    Public Class ShapeContainer
        Inherits Control

        Public ReadOnly Property Shapes As ShapeCollection

        Public Sub New()
            Shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            BackColor = Color.Transparent
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            For Each item In Shapes
                item.Draw(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
