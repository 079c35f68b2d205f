' Stand-in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer), which
' needs COM and is not on this machine. It holds only what Form1 uses: URL and OcxState. It plays
' nothing; it draws the file name of URL in its area, so the user sees which video is loaded.
Namespace AxWMPLib

    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Dim strURL As String = ""

        Public Property OcxState As System.Windows.Forms.AxHost.State

        Public Property URL() As String
            Get
                Return strURL
            End Get
            Set(ByVal value As String)
                strURL = value
                Invalidate()
            End Set
        End Property

        Public Sub New()
            BackColor = System.Drawing.Color.Black
            ForeColor = System.Drawing.Color.White
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If strURL <> "" Then
                System.Windows.Forms.TextRenderer.DrawText(e.Graphics, System.IO.Path.GetFileName(strURL), Font,
                    ClientRectangle, ForeColor, System.Windows.Forms.TextFormatFlags.HorizontalCenter Or System.Windows.Forms.TextFormatFlags.VerticalCenter)
            End If
        End Sub

    End Class

End Namespace
