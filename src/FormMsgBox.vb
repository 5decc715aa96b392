' Custom message box dialog that reads the button style from FormGomi.frmMsgBtnTypes and writes
' the chosen answer back to FormGomi.frmMsgResult before closing. Load stops FormGomi.myHideTimer
' and hides the second button when only OK is offered. Because each handler maps the style to a
' result, the caller must set frmMsgBtnTypes before showing the form and read frmMsgResult after
' it closes.
Imports Microsoft.VisualBasic.MsgBoxResult

Public Class FormMsgBox
    Public FocusInitialized As Boolean = False

    Private Sub FormMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormGomi.myHideTimer.Stop()

        If FormGomi.frmMsgBtnTypes = MsgBoxStyle.OkOnly Then
            ButtonAlternative.Visible = False
        End If
    End Sub

    Private Sub ButtonDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDefault.Click
        ' Any style other than these three leaves frmMsgResult unchanged.
        Select Case FormGomi.frmMsgBtnTypes
            Case MsgBoxStyle.OkOnly
                FormGomi.frmMsgResult = vbOK

            Case MsgBoxStyle.OkCancel
                FormGomi.frmMsgResult = vbOK

            Case MsgBoxStyle.YesNo
                FormGomi.frmMsgResult = vbYes
        End Select

        Me.Close()
    End Sub

    Private Sub ButtonAlternative_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAlternative.Click
        Select Case FormGomi.frmMsgBtnTypes
            Case MsgBoxStyle.OkCancel
                FormGomi.frmMsgResult = vbCancel

            Case MsgBoxStyle.YesNo
                FormGomi.frmMsgResult = vbNo
        End Select

        Me.Close()
    End Sub

    ''' <summary>
    ''' The close button counts as the negative answer: Cancel for OkCancel, No for YesNo, and OK
    ''' when OK is the only choice.
    ''' </summary>
    Private Sub ButtonCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCerrar.Click
        Select Case FormGomi.frmMsgBtnTypes
            Case MsgBoxStyle.OkOnly
                FormGomi.frmMsgResult = vbOK

            Case MsgBoxStyle.OkCancel
                FormGomi.frmMsgResult = vbCancel

            Case MsgBoxStyle.YesNo
                FormGomi.frmMsgResult = vbNo
        End Select

        Me.Close()
    End Sub

End Class
