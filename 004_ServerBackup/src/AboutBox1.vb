''' <summary>
''' About box: title, version and copyright from the assembly information.
''' </summary>
Public NotInheritable Class AboutBox1

    ''' <summary>
    ''' Fills the caption and the four labels once, when the form loads, from the values in
    ''' My.Application.Info.
    ''' </summary>
    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sApplicationTitle As String
        ' An empty Title falls back to the assembly name with its extension removed, so the
        ' caption always reads "About " followed by one of the two.
        If My.Application.Info.Title <> "" Then
            sApplicationTitle = My.Application.Info.Title
        Else
            sApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("About {0}", sApplicationTitle)
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
