' Fills an About dialog from the running assembly's metadata when the form loads, and closes it on
' OK. The caption and product label both show the assembly name, while the company label is fixed
' text.
Imports System.Reflection
Imports System.IO


Public NotInheritable Class AboutBox1

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Définir le titre du formulaire
        Dim ApplicationTitle As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("À propos de {0}", My.Application.Info.AssemblyName)
        ' Initialiser toutes les informations de la boîte de dialogue de la zone À propos.
        Me.LabelProductName.Text = My.Application.Info.AssemblyName
        Me.LabelVersion.Text = String.Format("Version {0} (Beta)", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = "Fifa Tools 2011"
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
