Option Strict Off
Option Explicit On
Public Class frmmain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub starte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles starte.Click

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    Private Sub frmmain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Shared frmmain_ As frmmain
    Private Shared frmmaininit_ As Boolean
    Public Shared Property Instance() As frmmain
        Get
            ' A disposed form cannot be reused, so it is replaced by a new one on the next
            ' access.
            If frmmain_ Is Nothing OrElse frmmain_.IsDisposed Then
                ' The flag is True only while the constructor runs.
                frmmaininit_ = True
                frmmain_ = New frmmain()
                frmmaininit_ = False
            End If
            Return frmmain_
        End Get
        Set(ByVal Value As frmmain)
            ' Assigning Nothing makes the next Get build a new form.
            frmmain_ = Value
        End Set
    End Property
End Class
