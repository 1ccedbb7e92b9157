Imports System.Text.RegularExpressions

Public Class InsertPreview

    ''' <summary>
    ''' Shows the pictures that the HTML would insert, each loaded from its img src, in a dialog
    ''' titled with the size they are inserted as.
    ''' </summary>
    ''' <param name="owner">The parent Window of the dialog</param>
    ''' <param name="html">The HTML to insert</param>
    ''' <param name="insertAs">The chosen "Insert as" text</param>
    Public Overloads Function ShowDialog(ByVal owner As IWin32Window, ByVal html As String, ByVal insertAs As String) As DialogResult
        Me.Text = Me.Text & " - " & insertAs
        For Each img As Match In Regex.Matches(html, "<img src=""([^""]*)""")
            Dim picture As New PictureBox
            picture.SizeMode = PictureBoxSizeMode.AutoSize
            picture.WaitOnLoad = True
            picture.ImageLocation = img.Groups(1).Value
            PicturesFlowLayoutPanel.Controls.Add(picture)
        Next
        Return ShowDialog(owner)
    End Function

End Class
