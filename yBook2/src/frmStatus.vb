''' <summary>
''' The progress window that clsShowStatus writes its lines on. When it hides, the window that was
''' active before it showed gets the keyboard back; without a window manager nothing else gives it
''' back, and the keys would go to this hidden window.
''' </summary>
Friend Class frmStatus
    Private ActiveBefore As Form

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then
            If Form.ActiveForm IsNot Me Then ActiveBefore = Form.ActiveForm
        ElseIf ActiveBefore IsNot Nothing Then
            ActiveBefore.Activate()
            ActiveBefore.Focus()
        End If
    End Sub
End Class
