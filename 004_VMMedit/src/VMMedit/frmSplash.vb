Namespace VMMedit
Partial Public Class frmSplash

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' On load, fills the labels from the assembly's title and product version.
    ''' </summary>
    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblName.Text = My.Application.Info.Title
        Dim sVersion As String = Application.ProductVersion.ToString
        sVersion = sVersion.Remove(sVersion.Length - 2)
        lblVersion.Text = "Version " & sVersion
    End Sub
End Class
End Namespace
