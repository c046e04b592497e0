''' <summary>
''' Wait screen. Callers Show it before a long job (media preview, export workers) and Close it
''' afterwards; the label is painted while they call Application.DoEvents.
''' </summary>
Partial Public Class frmSplashGeneral
    Inherits System.Windows.Forms.Form

End Class
