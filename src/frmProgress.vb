''' <summary>
''' Shows the progress of a database load or an Excel import in ProgressBar1.
''' </summary>
Public Class frmProgress

End Class
