' Stand-in for OpenNETCF.Windows.Forms.NotifyIcon (OpenNETCF's Smart Device Framework for
' Windows CE, which no registry here serves): just the members Form1 uses, handed on to
' System.Windows.Forms.NotifyIcon.
Namespace Global.OpenNETCF.Windows.Forms
    Public Class NotifyIcon
        Implements System.IDisposable
        Private ReadOnly trayIcon As New System.Windows.Forms.NotifyIcon()
        Public Event Click As System.EventHandler

        Public Sub New()
            AddHandler trayIcon.Click, Sub(sender, e) RaiseEvent Click(Me, e)
        End Sub

        Public Property Icon As System.Drawing.Icon
            Get
                Return trayIcon.Icon
            End Get
            Set(ByVal value As System.Drawing.Icon)
                trayIcon.Icon = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return trayIcon.Text
            End Get
            Set(ByVal value As String)
                trayIcon.Text = value
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return trayIcon.Visible
            End Get
            Set(ByVal value As Boolean)
                trayIcon.Visible = value
            End Set
        End Property

        Public Sub Dispose() Implements System.IDisposable.Dispose
            trayIcon.Dispose()
        End Sub
    End Class
End Namespace
