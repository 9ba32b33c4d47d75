Imports MsgTypes = GalroNex.CalmevioExtendedMsgBox.MsgTypes

Public Class MsgBoxTests

    ''' <summary>A caller's subclass reaches the inner form through MsgBoxExForm.</summary>
    Private Class Box
        Inherits CalmevioExtendedMsgBox
        Sub New(prompt As String, Optional type As MsgTypes = MsgTypes.Information)
            MyBase.New(prompt, type)
        End Sub
        Function Find(Of T As Control)(name As String) As T
            Return DirectCast(MsgBoxExForm.Controls.Find(name, True)(0), T)
        End Function
    End Class

    <Fact>
    Public Sub EachMsgTypeShowsItsOwnIcon()
        For Each pair In {(MsgTypes.Information, "info.png"), (MsgTypes.Important, "important.png"), (MsgTypes.Warning, "warning.png"),
                          (MsgTypes.Error, "error.png"), (MsgTypes.Question, "question.png")}
            Dim icon = New Box("x", pair.Item1).Find(Of Label)("lblIcon")
            Assert.Equal(pair.Item2, icon.ImageList.Images.Keys(icon.ImageIndex))
        Next
        Assert.False(New Box("x", MsgTypes.None).Find(Of Label)("lblIcon").Visible)
    End Sub
End Class
