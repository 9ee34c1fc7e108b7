' Stand-in for the Microsoft.VisualBasic.PowerPacks library: ShapeContainer, a control that draws
' the shapes it holds, and LineShape, a line. Only the members that ServerBackup uses.
Imports System.Collections.ObjectModel

Namespace Microsoft.VisualBasic.PowerPacks

    ''' <summary>
    ''' Fills its parent with a transparent background and draws its shapes over it.
    ''' </summary>
    Public Class ShapeContainer
        Inherits Control

        Private colShapes As ShapeCollection

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor Or ControlStyles.OptimizedDoubleBuffer Or _
                     ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
            BackColor = Color.Transparent
            Dock = DockStyle.Fill
            colShapes = New ShapeCollection(Me)
        End Sub

        Public ReadOnly Property Shapes() As ShapeCollection
            Get
                Return colShapes
            End Get
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each shp As Shape In colShapes
                shp.DrawShape(e.Graphics)
            Next
        End Sub

    End Class

    Public Class ShapeCollection
        Inherits Collection(Of Shape)

        Private objOwner As ShapeContainer

        Friend Sub New(ByVal owner As ShapeContainer)
            objOwner = owner
        End Sub

        Public Sub AddRange(ByVal arShapes() As Shape)
            For Each shp As Shape In arShapes
                Add(shp)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As Shape)
            MyBase.InsertItem(index, item)
            item.Parent = objOwner
            objOwner.Invalidate()
        End Sub

    End Class

    Public MustInherit Class Shape

        Private sName As String = ""
        Private clrBorder As Color = SystemColors.ControlText
        Private objParent As ShapeContainer

        Public Property Name() As String
            Get
                Return sName
            End Get
            Set(ByVal value As String)
                sName = value
            End Set
        End Property

        Public Property BorderColor() As Color
            Get
                Return clrBorder
            End Get
            Set(ByVal value As Color)
                clrBorder = value
                Invalidate()
            End Set
        End Property

        Public Property Parent() As ShapeContainer
            Get
                Return objParent
            End Get
            Set(ByVal value As ShapeContainer)
                objParent = value
            End Set
        End Property

        Protected Sub Invalidate()
            If objParent IsNot Nothing Then objParent.Invalidate()
        End Sub

        Friend MustOverride Sub DrawShape(ByVal g As Graphics)

    End Class

    ''' <summary>A line from X1,Y1 to X2,Y2 in BorderColor, one pixel wide.</summary>
    Public Class LineShape
        Inherits Shape

        Private iX1, iY1, iX2, iY2 As Integer

        Public Sub New()
        End Sub

        Public Property X1() As Integer
            Get
                Return iX1
            End Get
            Set(ByVal value As Integer)
                iX1 = value
                Invalidate()
            End Set
        End Property

        Public Property Y1() As Integer
            Get
                Return iY1
            End Get
            Set(ByVal value As Integer)
                iY1 = value
                Invalidate()
            End Set
        End Property

        Public Property X2() As Integer
            Get
                Return iX2
            End Get
            Set(ByVal value As Integer)
                iX2 = value
                Invalidate()
            End Set
        End Property

        Public Property Y2() As Integer
            Get
                Return iY2
            End Get
            Set(ByVal value As Integer)
                iY2 = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' This stub draws with a plain pen of BorderColor, so the line is always solid and one
        ''' pixel wide; the PowerPacks LineShape also draws with its BorderWidth and BorderStyle.
        ''' </summary>
        Friend Overrides Sub DrawShape(ByVal g As Graphics)
            Using pen As New Pen(BorderColor)
                g.DrawLine(pen, iX1, iY1, iX2, iY2)
            End Using
        End Sub

    End Class

End Namespace
