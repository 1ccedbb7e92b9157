Public Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The same version that the Picture Post title shows.
        Me.VersionLabel.Text = "Version " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString

    End Sub

    Private Sub BlogLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles BlogLinkLabel.LinkClicked

        Try
            ' A failure to open the browser is ignored, as on the Picture Post links.
            System.Diagnostics.Process.Start(My.Resources.BlogURL)

        Catch ex As Exception
            'Do Nothing.

        End Try

    End Sub

    Private Sub CodeplexLinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles CodeplexLinkLabel.LinkClicked

        Try
            System.Diagnostics.Process.Start(My.Resources.CodeplexURL)

        Catch ex As Exception
            'Do Nothing.

        End Try

    End Sub

End Class
