''' <summary>
''' A form that builds its designer controls and whose only handler closes it on OK.
''' </summary>
Public Class frmAbout

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
