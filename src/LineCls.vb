' Holds one serializable line segment (two endpoints and a color) and draws it on a given
' Graphics; the form keeps these in a list it saves, loads and repaints.
Option Explicit On 

Option Strict On

Imports System
Imports System.Drawing


<Serializable()> _
Public Class LineCls
    ''' <summary>
    ''' Defaults, kept by the parameterless constructor: both endpoints at the origin and a black
    ''' color.
    ''' </summary>
    Dim p1 As Point = New Point(0, 0)
    Dim p2 As Point = New Point(0, 0)
    Dim col As Color = Color.Black

    Sub New()

    End Sub

    Sub New(ByVal c As Color, ByVal pt1 As Point, ByVal pt2 As Point)
        p1 = pt1
        p2 = pt2
        col = c
    End Sub

    Public Sub Draw(ByVal g As Graphics)

        ' The pen is one pixel wide, created on each call and disposed once the line is drawn.
        Dim p As Pen = New Pen(col, 1)

        g.DrawLine(p, p1, p2)
        p.Dispose()

    End Sub

    Public Property pt1() As Point
        Set(ByVal Value As Point)
            p1 = Value
        End Set

        Get
            Return p1
        End Get
    End Property

    Public Property pt2() As Point
        Set(ByVal Value As Point)
            p2 = Value
        End Set

        Get
            Return p2
        End Get
    End Property

    Public Property lineColor() As Color
        Set(ByVal Value As Color)
            col = Value
        End Set

        Get
            Return col
        End Get
    End Property

End Class
