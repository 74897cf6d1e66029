Namespace VMMedit
''' <summary>
''' Confirms removing (and deleting) media files. The caller sets Text and lblInfo, reads
''' DialogResult (OK or Cancel) and chkHideDialog ("don't ask again").
''' </summary>
Public Class frmConfirm1

End Class
End Namespace
