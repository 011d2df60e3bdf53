' WinForms controls under Mono are created on one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class cctDomainUpDownTextTest

    Private Shared Function Texts(ByVal ctl As cctDomainUpDownText) As String()
        Return ctl.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub Item_FillsNamesAndSelectsFirstCode()
        Dim ctl As New cctDomainUpDownText()
        ctl.Item = "A01,Apple,B2,Banana"
        Assert.Equal({"Apple", "Banana"}, Texts(ctl))
        Assert.Equal(0, ctl.SelectedIndex)
        Assert.Equal("Apple", ctl.Text)
        Assert.Equal("A01", ctl.CODE)

        ' DownButton moves to the next entry, and CODE follows the selected entry.
        ctl.DownButton()
        Assert.Equal("B2", ctl.CODE)
        Assert.Equal("Banana", ctl.Text)
    End Sub

    <Fact>
    Public Sub Item_OddBlankOrNothing_LeavesNoEntries()
        Dim ctl As New cctDomainUpDownText()
        ' Three comma parts is an odd count, so no entries are made.
        ctl.Item = "A01,Apple,B2"
        Assert.Empty(Texts(ctl))
        ctl.Item = "A01,Apple"
        ' A blank or Nothing Item also clears the entries left by the previous value.
        ctl.Item = "  "
        Assert.Empty(Texts(ctl))
        ctl.Item = "A01,Apple"
        ctl.Item = Nothing
        Assert.Empty(Texts(ctl))
    End Sub

    <Fact>
    Public Sub ShowCode_AfterItem_PadsCodesByShiftJisBytes()
        Dim ctl As New cctDomainUpDownText()
        ctl.Item = "A01,Apple,B2,Banana,あ,Cherry"
        ctl.ShowCode = 0
        ' The longest code, A01, is three Shift_JIS bytes and あ is two, so B2 and あ each get one
        ' space; CODE still gives the bare code.
        Assert.Equal({"A01：Apple", "B2 ：Banana", "あ ：Cherry"}, Texts(ctl))
        Assert.Equal("A01", ctl.CODE)

        ctl.ShowCode = 5
        ' A width of 5 leaves A01 with 5 - 3 = 2 spaces.
        Assert.Equal("A01  ：Apple", Texts(ctl)(0))
    End Sub

    <Fact>
    Public Sub Item_SetAgain_RebuildsList()
        Dim ctl As New cctDomainUpDownText()
        ctl.Item = "A01,Apple,B2,Banana"
        ' A second Item replaces the list rather than adding to it.
        ctl.Item = "X1,Ex"
        Assert.Equal({"Ex"}, Texts(ctl))
        Assert.Equal("X1", ctl.CODE)
    End Sub
End Class
