''' <summary>
''' The progress window that clsShowStatus writes its lines on.
''' </summary>
Friend Class frmStatus
End Class
