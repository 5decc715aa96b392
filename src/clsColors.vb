Imports System.Drawing.Drawing2D

''' <summary>
''' The colours of the launcher's menus, and the rounded boxes that clsMenuRenderer draws with them.
''' </summary>
Public Class clsColors
    Public Shared clrImageMarginWhite As Color = Color.White
    Public Shared clrImageMarginBlue As Color = Color.FromArgb(220, 228, 240)
    Public Shared clrImageMarginLine As Color = Color.FromArgb(160, 160, 160)
    Public Shared clrSubmenuBG As Color = Color.WhiteSmoke
    Public Shared clrMenuBorder As Color = Color.FromArgb(116, 116, 116)
    Public Shared clrToolstripBtn_Border As Color = Color.FromArgb(64, 64, 64)
    Public Shared clrCheckBG As Color = Color.FromArgb(255, 224, 192)
    Public Shared clrSelectedBG_Drop_Border As Color = Color.FromArgb(128, 128, 128)
    Public Shared clrToolstripBtnPopUp_Border As Color = Color.FromArgb(160, 160, 160)

    ''' <summary>
    ''' Fills a box with a vertical gradient from FillTop to FillBottom and borders it, its corners
    ''' rounded with the given radius (cut to half the box's smaller side).
    ''' </summary>
    Public Shared Sub DrawRoundedRectangleAndFill(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal radius As Integer, ByVal Border As Color, ByVal FillTop As Color, ByVal FillBottom As Color)
        If width < 1 Or height < 1 Then Exit Sub
        Dim d As Integer = Math.Max(1, Math.Min(2 * radius, Math.Min(width, height)))
        Using path As New GraphicsPath
            path.AddArc(x, y, d, d, 180, 90)
            path.AddArc(x + width - d, y, d, d, 270, 90)
            path.AddArc(x + width - d, y + height - d, d, d, 0, 90)
            path.AddArc(x, y + height - d, d, d, 90, 90)
            path.CloseFigure()
            Using brush As New LinearGradientBrush(New Rectangle(x, y, width, height + 1), FillTop, FillBottom, LinearGradientMode.Vertical)
                g.FillPath(brush, path)
            End Using
            Using pen As New Pen(Border)
                g.DrawPath(pen, path)
            End Using
        End Using
    End Sub
End Class
