''' <summary>
''' A floating context-menu form for a menu item on FormGomi. Loading stops FormGomi's timer and
''' clears its pending-click flag. Each command hides this form, calls the matching FormGomi
''' handler, then calls CloseFormAfterTimeOut. That routine restarts the timer, hands topmost status
''' back to FormGomi, re-enables AutoClose on the drop-downs above
''' FormGomi.MenuItemContextMenuShown, and closes the form. Closing clears FormGomi.frmContext.
''' </summary>
Public Class FormContextMenu

    ''' <summary>
    ''' Undoes what Load did: the timer stopped there is restarted here, and FormGomi is put back on
    ''' top.
    ''' </summary>
    Private Sub CloseFormAfterTimeOut()

        FormGomi.myTimer.Start()

        TopMost = False
        FormGomi.TopMost = True

        If Not Eliminado AndAlso FormGomi.MenuItemContextMenuShown IsNot Nothing Then 'si se elimina entonces el autoclose ya se disparó cuando el focus fue tomado por el ToolipWindow

            'restablecemos el autoclose del contextMenu porque es global y podría afectarle a otros elementos
            If TypeOf FormGomi.MenuItemContextMenuShown.Owner Is MenuStrip = False Then
                DirectCast(FormGomi.MenuItemContextMenuShown.Owner, ToolStripDropDown).AutoClose = True
            End If
            ' Climbs OwnerItem links from the shown item's parent until Nothing, so every nested
            ' drop-down gets AutoClose back, not just the innermost one. Owners that are the top
            ' MenuStrip are skipped because they are not ToolStripDropDowns.
            Dim DeskItem As ToolStripMenuItem = CType(FormGomi.MenuItemContextMenuShown.OwnerItem, ToolStripMenuItem)
            While DeskItem IsNot Nothing
                If TypeOf DeskItem.Owner Is MenuStrip = False Then

                    DirectCast(DeskItem.Owner, ToolStripDropDown).AutoClose = True
                End If
                DeskItem = CType(DeskItem.OwnerItem, ToolStripMenuItem)
            End While
        End If
        ' Closing fires FormClosed, which drops FormGomi's reference to this form.
        Me.Close()
    End Sub

    Private Sub FormContextMenu_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        FormGomi.frmContext = Nothing
    End Sub

    Private Sub FormContextMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The timer stays stopped while this menu is open; CloseFormAfterTimeOut starts it again.
        FormGomi.myTimer.Stop()
        FormGomi.PendingClickItemDestinario = False

        MenuStripContext.Renderer = New clsMenuRenderer  'retiramos las sombras del menuStrip
    End Sub
    ''' <summary>
    ''' Set only by the delete command, so CloseFormAfterTimeOut skips a second AutoClose restore.
    ''' </summary>
    Dim Eliminado As Boolean = False
    Private Sub CmModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmModificar.Click

        Me.Hide()
        FormGomi.MenuItemModificar_Click(Me, New System.EventArgs())
        CloseFormAfterTimeOut()
    End Sub

    Private Sub CmNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmNuevo.Click

        Me.Hide()
        FormGomi.MenuItemNuevo_Click(Me, New System.EventArgs())
        CloseFormAfterTimeOut()
    End Sub

    Private Sub CmEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmEliminar.Click

        Me.Hide()


        ' The delete command restores AutoClose here, before calling FormGomi's delete handler,
        ' rather than after it.
        If FormGomi.MenuItemContextMenuShown IsNot Nothing Then

            If TypeOf FormGomi.MenuItemContextMenuShown.Owner Is MenuStrip = False Then
                DirectCast(FormGomi.MenuItemContextMenuShown.Owner, ToolStripDropDown).AutoClose = True
            End If
            Dim DeskItem As ToolStripMenuItem = CType(FormGomi.MenuItemContextMenuShown.OwnerItem, ToolStripMenuItem)
            While DeskItem IsNot Nothing
                If TypeOf DeskItem.Owner Is MenuStrip = False Then

                    DirectCast(DeskItem.Owner, ToolStripDropDown).AutoClose = True
                End If
                DeskItem = CType(DeskItem.OwnerItem, ToolStripMenuItem)
            End While
        End If

        FormGomi.MenuItemEliminar_Click(Me, New System.EventArgs())
        Eliminado = True
        CloseFormAfterTimeOut()

    End Sub

    Private Sub CmMoverA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmMoverA.Click
        Me.Hide()
        FormGomi.MenuItemMoverA_Click(Me, New System.EventArgs())
        CloseFormAfterTimeOut()

    End Sub


    Private Sub CmMoverDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmMoverDown.Click
        Me.Hide()
        FormGomi.MenuItemMoverInferiorDe_Click(Me, New System.EventArgs())
        CloseFormAfterTimeOut()

    End Sub

    Private Sub CmMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmMoveUp.Click
        Me.Hide()
        FormGomi.MenuItemMoverEncimaDe_Click(Me, New System.EventArgs())
        CloseFormAfterTimeOut()

    End Sub

    ''' <summary>
    ''' Closes without calling any FormGomi handler, but still restores the timer, topmost status
    ''' and AutoClose.
    ''' </summary>
    Private Sub CmCerrar_Click(sender As System.Object, e As System.EventArgs) Handles CmCerrar.Click
        Me.Hide()
        CloseFormAfterTimeOut()
    End Sub
End Class
