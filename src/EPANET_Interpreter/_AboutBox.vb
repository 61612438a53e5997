Imports System.Reflection
Imports System.IO

Namespace EPANET_Interpreter
Public NotInheritable Class _AboutBox

    Private Sub _AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialisieren Sie den AboutBox-Text anhand der Assemblyinformationen.

        ' Ändern Sie den Formulartitel.
        Dim ApplicationTitel As String
        ' An empty Title attribute falls back to the assembly name without extension, so the
        ' caption never reads just "Info über ".
        If My.Application.Info.Title <> "" Then
            ApplicationTitel = My.Application.Info.Title
        Else
            ApplicationTitel = Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Text = String.Format("Info über {0}", ApplicationTitel)

        ' Initialisieren Sie die Beschriftung der ungekennzeichneten Textfelder in AboutBox.
        ' HINWEIS: Wenn die Anwendung Teil einer vollständig punktierten Version ist, ändern
        ' Sie den Beschriftungstext im AboutBox-Designer.
        LabelProductName.Text = My.Application.Info.ProductName
        LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        LabelCopyright.Text = My.Application.Info.Copyright
        LabelCompanyName.Text = My.Application.Info.CompanyName
        TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Close is needed when the box is shown modeless; the button's DialogResult alone only
        ' ends a modal ShowDialog.
        Me.Close()
    End Sub

End Class
End Namespace
