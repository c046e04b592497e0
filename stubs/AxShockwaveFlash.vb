' Stands in for the wrapper of a browser movie player control (an ActiveX control that can no
' longer run). It plays nothing: it keeps the settings the form gives it and shows that playback
' is not available, with the name of the movie.
Imports System.ComponentModel

Namespace AxShockwaveFlashObjects

    Public Class AxShockwaveFlash
        Inherits Control
        Implements ISupportInitialize

        Private movieFile As String = ""

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.ControlDark
            ForeColor = SystemColors.ControlLightLight
        End Sub

        Public Property Movie As String
            Get
                Return movieFile
            End Get
            Set(ByVal value As String)
                movieFile = value
                Invalidate()
            End Set
        End Property

        Public Property ScaleMode As Integer
        Public Property Menu As Boolean
        Public Property OcxState As AxHost.State

        ' There is no player, so these have nothing to start, stop or rewind.
        Public Sub Play()
        End Sub

        Public Sub [Stop]()
        End Sub

        Public Sub Rewind()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim text As String = "Movie playback is not available."
            If movieFile <> "" Then text &= vbCrLf & System.IO.Path.GetFileName(movieFile.Replace("\", "/"))
            TextRenderer.DrawText(e.Graphics, text, Font, ClientRectangle, ForeColor, _
                TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
        End Sub
    End Class

End Namespace
