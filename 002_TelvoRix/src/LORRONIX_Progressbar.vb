Imports System.Drawing
Imports System.Drawing.Drawing2D

''' <summary>
''' Barre de progression du programme : remplit la part Value / Maximum, en dégradé de Lightcolor
''' à DarkColor quand Colorize, et écrit le pourcentage quand ShowText.
''' </summary>
Public Class LORRONIX_Progressbar
    Inherits Control

    Private _value As Double
    Private _maximum As Double = 100

    Public Property Colorize As Boolean = True
    Public Property ShowText As Boolean = True
    Public Property Lightcolor As Color = Color.MediumOrchid
    Public Property DarkColor As Color = Color.Indigo
    Public Property Current As Double

    Public Sub New()
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    Public Property Maximum As Double
        Get
            Return _maximum
        End Get
        Set(ByVal value As Double)
            _maximum = value
            Invalidate()
        End Set
    End Property

    Public Property Value As Double
        Get
            Return _value
        End Get
        Set(ByVal value As Double)
            _value = value
            If _maximum > 0 Then Current = _value / _maximum * 100
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim largeur As Integer = CInt(Width * Math.Min(Math.Max(Current, 0), 100) / 100)
        If largeur > 0 Then
            Dim zone As New Rectangle(0, 0, largeur, Height)
            If Colorize Then
                Using pinceau As New LinearGradientBrush(New Rectangle(0, 0, Width, Height), Lightcolor, DarkColor, LinearGradientMode.Horizontal)
                    e.Graphics.FillRectangle(pinceau, zone)
                End Using
            Else
                Using pinceau As New SolidBrush(DarkColor)
                    e.Graphics.FillRectangle(pinceau, zone)
                End Using
            End If
        End If
        If ShowText Then
            TextRenderer.DrawText(e.Graphics, Math.Truncate(Current).ToString() & " %", Font, ClientRectangle, ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
        End If
    End Sub

End Class
