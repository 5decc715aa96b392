' A ToolStripRenderer that paints menus in a fixed palette taken from clsColors. It keeps text
' black, hides arrows, and draws a gradient image margin with a two-tone divider. It also draws
' bordered check boxes and rounded item backgrounds whose fill depends on selection, drop-down
' state and the item's Tag. Items whose Tag is the string "do not change during rendering" get a
' distinct look: flat white or dark-gray backgrounds, gray text and the image drawn at the right
' edge. Brushes and pens are created per call and disposed at the end of each method.
Imports System.Drawing.Drawing2D

Public Class clsMenuRenderer
    Inherits ToolStripRenderer

    ''' <summary>
    ''' Left and top inset of the 16x16 item image; for right-placed images the left edge is Width -
    ''' 6 - 16, so a 200-pixel item puts it at x=178.
    ''' </summary>
    Private offsetx As Integer = 6
    Private offsety As Integer = 4

    Protected Overrides Sub OnRenderArrow(ByVal e As ToolStripArrowRenderEventArgs)
        ' A transparent colour lets the base still run while submenu arrows stay invisible.
        e.ArrowColor = Color.Transparent
        MyBase.OnRenderArrow(e)
    End Sub

    Protected Overrides Sub InitializeItem(ByVal item As ToolStripItem)
        item.ForeColor = Color.Black
        MyBase.InitializeItem(item)
    End Sub

    Protected Overrides Sub Initialize(ByVal toolStrip As ToolStrip)
        toolStrip.ForeColor = Color.Black
        MyBase.Initialize(toolStrip)
    End Sub

    Protected Overrides Sub OnRenderToolStripBackground(ByVal e As ToolStripRenderEventArgs)
        MyBase.OnRenderToolStripBackground(e)
    End Sub

    Protected Overrides Sub OnRenderImageMargin(ByVal e As ToolStripRenderEventArgs)
        MyBase.OnRenderImageMargin(e)
        Dim bc As LinearGradientBrush = New LinearGradientBrush(e.AffectedBounds, clsColors.clrImageMarginWhite, clsColors.clrImageMarginBlue, LinearGradientMode.Horizontal)
        Dim dc As SolidBrush = New SolidBrush(clsColors.clrImageMarginLine)
        ' Two one-pixel vertical lines just right of the margin, dark then white; a 24-pixel
        ' margin puts them at x=24 and x=25, starting at y=2.
        Dim r2 As Rectangle = New Rectangle(e.AffectedBounds.Width, 2, 1, e.AffectedBounds.Height)
        Dim r3 As Rectangle = New Rectangle(e.AffectedBounds.Width + 1, 2, 1, e.AffectedBounds.Height)
        Dim rb As SolidBrush = New SolidBrush(clsColors.clrSubmenuBG)
        Dim r4 As Rectangle = New Rectangle(0, 0, e.ToolStrip.Width, e.ToolStrip.Height)
        Dim pen As Pen = New Pen(clsColors.clrMenuBorder)
        Dim rect As Rectangle

        ' DrawRectangle strokes include the right and bottom edge, so Width - 1 and Height - 2
        ' from y=1 keep the border inside the strip.
        rect = New Rectangle(0, 1, e.ToolStrip.Width - 1, e.ToolStrip.Height - 2)

        ' Order matters: the whole-strip fill goes first, the margin and divider paint over it,
        ' and the border is drawn last so nothing covers it.
        e.Graphics.FillRectangle(rb, r4)
        e.Graphics.FillRectangle(bc, e.AffectedBounds)
        e.Graphics.FillRectangle(dc, r2)
        e.Graphics.FillRectangle(Brushes.White, r3)
        e.Graphics.DrawRectangle(pen, rect)
        bc.Dispose()
        dc.Dispose()
        rb.Dispose()
        pen.Dispose()

    End Sub

    Protected Overrides Sub OnRenderItemCheck(ByVal e As ToolStripItemImageRenderEventArgs)
        MyBase.OnRenderItemCheck(e)

        ' Both branches draw the same geometry: a 20x20 square at (3,1) with an 18x18 fill inset
        ' by one pixel, leaving a one-pixel border, and the image at (5,3). Only the border colour
        ' depends on selection.
        If e.Item.Selected Then
            Dim r2 As Rectangle = New Rectangle(3, 1, 20, 20)
            Dim r4 As Rectangle = New Rectangle(4, 2, 18, 18)

            Dim sb As SolidBrush = New SolidBrush(clsColors.clrToolstripBtn_Border)
            Dim sbX As SolidBrush = New SolidBrush(clsColors.clrCheckBG)

            e.Graphics.FillRectangle(sb, r2)
            e.Graphics.FillRectangle(sbX, r4)
            e.Graphics.DrawImage(e.Image, New Point(5, 3))
            sb.Dispose()
            sbX.Dispose()

        Else

            Dim r2 As Rectangle = New Rectangle(3, 1, 20, 20)
            Dim r4 As Rectangle = New Rectangle(4, 2, 18, 18)

            Dim sb As SolidBrush = New SolidBrush(clsColors.clrSelectedBG_Drop_Border)
            Dim sbX As SolidBrush = New SolidBrush(clsColors.clrCheckBG)

            e.Graphics.FillRectangle(sb, r2)
            e.Graphics.FillRectangle(sbX, r4)

            e.Graphics.DrawImage(e.Image, New Point(5, 3))
            sb.Dispose()
            sbX.Dispose()

        End If
    End Sub

    Protected Overrides Sub OnRenderSeparator(ByVal e As ToolStripSeparatorRenderEventArgs)
        MyBase.OnRenderSeparator(e)

        Dim dc As SolidBrush = New SolidBrush(clsColors.clrImageMarginLine)
        Dim dcy As SolidBrush = New SolidBrush(Color.White)
        ' Starting at x=32 keeps the separator clear of the image margin; the rows at y=3 and y=4
        ' give a dark line with a white line under it.
        Dim r2 As Rectangle = New Rectangle(32, 3, e.Item.Width - 32, 1)
        Dim r3 As Rectangle = New Rectangle(32, 4, e.Item.Width - 32, 1)
        e.Graphics.FillRectangle(dc, r2)
        e.Graphics.FillRectangle(dcy, r3)
        dc.Dispose()
        dcy.Dispose()
    End Sub

    Protected Overrides Sub OnRenderMenuItemBackground(ByVal e As ToolStripItemRenderEventArgs)
        MyBase.OnRenderMenuItemBackground(e)

        ' Disabled items get only the base background.
        If e.Item.Enabled Then
            ' With the adjustments below, the rounded shape sits at (2,1) and measures Width - 4
            ' by Height - 4, so a 100x22 item gives 96x18.
            Dim rc2 As Rectangle = New Rectangle(2, 0, e.Item.Width - 1, e.Item.Height + 1)
            If e.Item.Selected Then
                ' Selected items tagged with ButtonTagStructure: an empty path gives a GreenYellow
                ' last colour while the item's drop-down is visible and LightGray otherwise, and a
                ' non-empty path gives Yellow.
                If TypeOf e.Item.Tag Is ButtonTagStructure Then
                    Dim tag As ButtonTagStructure = CType(e.Item.Tag, ButtonTagStructure)
                    If tag.path = "" Then
                        If CType(e.Item, ToolStripMenuItem).DropDown.Visible Then
                            clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 20, clsColors.clrToolstripBtn_Border, Color.White, Color.GreenYellow)
                        Else
                            clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 20, clsColors.clrToolstripBtn_Border, Color.White, Color.LightGray)
                        End If
                    Else
                        clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 20, clsColors.clrToolstripBtn_Border, Color.White, Color.Yellow)
                    End If
                Else
                    ' Other selected items are orange, except string tags equal to the marker,
                    ' which are painted all white with 1 instead of 20 as the sixth argument.
                    If TypeOf e.Item.Tag Is String Then
                        If e.Item.Tag <> "do not change during rendering" Then
                            clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 20, clsColors.clrToolstripBtn_Border, Color.White, Color.Orange)
                        Else
                            clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 1, Color.White, Color.White, Color.White)
                        End If
                    Else
                        clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 20, clsColors.clrToolstripBtn_Border, Color.White, Color.Orange)
                    End If
                End If
            Else
                ' Unselected marked items are dark gray; other string tags and non-string tags
                ' both get a &HFFBBBBBB last colour but different border colours.
                If TypeOf e.Item.Tag Is String Then
                    If e.Item.Tag = "do not change during rendering" Then
                        clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 1, Color.FromArgb(&HFF404040), Color.DarkGray, Color.DarkGray)
                    Else
                        clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 20, clsColors.clrToolstripBtn_Border, Color.White, Color.FromArgb(&HFFBBBBBB))
                    End If
                Else
                    clsColors.DrawRoundedRectangleAndFill(e.Graphics, rc2.Left, rc2.Top + 1, rc2.Width - 3, rc2.Height - 5, 20, clsColors.clrToolstripBtnPopUp_Border, Color.White, Color.FromArgb(&HFFBBBBBB))
                End If

            End If
            ' Set after every enabled background so text colour stays black whatever changed it.
            e.Item.ForeColor = Color.Black
        End If

    End Sub


    Protected Overrides Sub OnRenderItemImage(ByVal e As ToolStripItemImageRenderEventArgs)
        Dim draw As Boolean = False

        ' The base is not called, so this method alone places images. The flag keeps a marked
        ' item's right-edge image from also being drawn at the left.
        If TypeOf e.Item.Tag Is String Then
            If e.Item.Tag = "do not change during rendering" Then
                draw = True
                If Not e.Image Is Nothing Then e.Graphics.DrawImage(e.Image, New Rectangle(e.Item.Width - offsetx - 16, offsety, 16, 16))
            End If
        End If

        If Not draw Then
            ' The smoothing mode is left set on e.Graphics after this call.
            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            If Not e.Image Is Nothing Then e.Graphics.DrawImage(e.Image, New Rectangle(offsetx, offsety, 16, 16))
        End If

    End Sub

    Protected Overrides Sub OnRenderItemText(e As ToolStripItemTextRenderEventArgs)
        ' Shifts text three pixels right without narrowing its width.
        e.TextRectangle = New Rectangle(e.TextRectangle.Left + 3, e.TextRectangle.Top, e.TextRectangle.Width, e.TextRectangle.Height)

        ' Enabled text is drawn vertically centred on a transparent background, dark gray
        ' (&HFF404040) for marked items whether selected or not and black otherwise. Disabled
        ' items fall back to the base drawing.
        If e.Item.Enabled Then
            If TypeOf e.Item.Tag Is String Then
                If e.Item.Tag = "do not change during rendering" Then
                    If e.Item.Selected Then
                        TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, Color.FromArgb(&HFF404040), Color.Transparent, TextFormatFlags.VerticalCenter)
                    Else
                        TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, Color.FromArgb(&HFF404040), Color.Transparent, TextFormatFlags.VerticalCenter)
                    End If
                Else
                    TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, Color.Black, Color.Transparent, TextFormatFlags.VerticalCenter)
                End If
            Else
                TextRenderer.DrawText(e.Graphics, e.Text, e.TextFont, e.TextRectangle, Color.Black, Color.Transparent, TextFormatFlags.VerticalCenter)
            End If
        Else
            MyBase.OnRenderItemText(e)
        End If
    End Sub

End Class
