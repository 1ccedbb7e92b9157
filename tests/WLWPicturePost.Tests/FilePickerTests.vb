Imports System.ComponentModel.Design

''' <summary>
''' The FilePicker control (job 11).
''' </summary>
Public Class FilePickerTests

    <Fact>
    Public Sub Ellipsis_PicksAFile_CancelKeepsTheText_AndTypingIsPassedOn()
        Dim picker As New FilePicker
        Dim events As New List(Of String)
        ' Both handlers log into one list, so the check at the end also tests the order of the two
        ' events.
        AddHandler picker.FilePicked, Sub() events.Add("picked " & picker.Filepath)
        AddHandler picker.TextChanged, Sub() events.Add("changed " & picker.Filepath)
        Dim picture As String = MakePicture(5, 5)
        Using form As New Form, user As New User
            form.Controls.Add(picker)
            ' The handler runs while the form is shown: the first click takes the queued picture,
            ' the second meets a cancelled pick, and then text is typed.
            user.On(Of Form)(Sub(f)
                                 picker.EllipsisButton.PerformClick()
                                 picker.EllipsisButton.PerformClick()
                                 picker.FilepathTextbox.Text = "typed"
                                 f.Close()
                             End Sub) _
                .PickFile(picture).PickFile(Nothing)
            form.ShowDialog()
        End Using
        ' A picked path raises TextChanged before FilePicked, the cancelled pick raises nothing,
        ' and typed text raises only TextChanged.
        Assert.Equal({"changed " & picture, "picked " & picture, "changed typed"}, events)
    End Sub

    <Fact>
    Public Sub Multiline_SwitchesTheHeight_AndTheSmartTagNamesItsProperties()
        Dim picker As New FilePicker
        Dim actions As New SmartTagActionList(picker)
        picker.Height = 60
        actions.Multiline = True
        Assert.True(picker.Multiline)
        ' With Multiline on, the text box takes the control's full height of 60; turned off, the
        ' control shrinks to the text box's single-line height.
        Assert.Equal(60, picker.FilepathTextbox.Height)
        actions.Multiline = False
        Assert.Equal(picker.FilepathTextbox.Height, picker.Height)
        Assert.True(picker.Height < 60)
        ' Each property item that the smart tag lists must name a real property of
        ' SmartTagActionList.
        For Each item As DesignerActionPropertyItem In actions.GetSortedActionItems
            Assert.NotNull(GetType(SmartTagActionList).GetProperty(item.MemberName))
        Next
        actions.Filepath = "C:\picture.png"
        Assert.Equal("C:\picture.png", picker.Filepath)
    End Sub

End Class
