''' <summary>
''' Shows an exception's text; txtError is filled by the caller before ShowDialog.
''' </summary>
Public Class frmException
End Class
