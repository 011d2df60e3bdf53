Imports System.Reflection

Public Class cctCheckBoxListTextTest

    ''' <summary>
    ''' Controls keeps the order in which the boxes were added, so index i matches the i-th
    ''' code/label pair.
    ''' </summary>
    Private Shared Function Boxes(ByVal ctl As cctCheckBoxListText) As CheckBox()
        Return ctl.Controls.OfType(Of CheckBox)().ToArray()
    End Function

    ''' <summary>
    ''' OnClick is protected, so reflection calls it to raise Click, which the control's handler
    ''' turns into a toggle of its own checked flag.
    ''' </summary>
    Private Shared Sub Click(ByVal box As CheckBox)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(box, {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub Item_CreatesOneBoxPerPairStackedDownwards()
        Dim ctl As New cctCheckBoxListText()
        ctl.Item = "1,Red,22,Blue,3,Green"
        Dim chk = Boxes(ctl)
        Assert.Equal({"Red", "Blue", "Green"}, chk.Select(Function(c) c.Text))
        For i = 1 To chk.Length - 1
            Assert.Equal(0, chk(i).Left)
            Assert.Equal(chk(i - 1).Bottom, chk(i).Top)
        Next

        ctl.Item = "9,Black"
        Assert.Equal({"Black"}, Boxes(ctl).Select(Function(c) c.Text))
        ' Three parts is an odd count, so the list is rejected and the earlier Black box is
        ' removed as well.
        ctl.Item = "9,Black,8"
        Assert.Empty(Boxes(ctl))
        ctl.Item = "9,Black"
        ctl.Item = ""
        Assert.Empty(Boxes(ctl))
    End Sub

    <Fact>
    Public Sub ShowCode_PadsCodesOrHidesThem()
        Dim ctl As New cctCheckBoxListText()
        ctl.Item = "1,Red,22,Blue"
        ctl.ShowCode = 0
        ' With ShowCode 0 the width is the longest code, 22 at two bytes, so 1 gets one space.
        Assert.Equal({"1 ：Red", "22：Blue"}, Boxes(ctl).Select(Function(c) c.Text))
        ctl.ShowCode = 4
        Assert.Equal({"1   ：Red", "22  ：Blue"}, Boxes(ctl).Select(Function(c) c.Text))
        ctl.ShowCode = -1
        Assert.Equal({"Red", "Blue"}, Boxes(ctl).Select(Function(c) c.Text))
    End Sub

    <Fact>
    Public Sub RepeatDirectionAndIntervals_PlaceBoxes()
        Dim ctl As New cctCheckBoxListText()
        ' These setters do not rebuild the boxes, so they must come before Item for the spacing to
        ' apply.
        ctl.RepeatDirection = True
        ctl.HorizontalInterval = 6
        ctl.Item = "1,Red,22,Blue,3,Green"
        Dim chk = Boxes(ctl)
        For i = 1 To chk.Length - 1
            Assert.Equal(0, chk(i).Top)
            Assert.Equal(chk(i - 1).Left + chk(i - 1).Width + 6, chk(i).Left)
        Next

        ctl.RepeatDirection = False
        ctl.VerticalInterval = 10
        ctl.Item = "1,Red,22,Blue,3,Green"
        chk = Boxes(ctl)
        For i = 1 To chk.Length - 1
            Assert.Equal(0, chk(i).Left)
            Assert.Equal(chk(i - 1).Bottom + 10, chk(i).Top)
        Next
    End Sub

    <Fact>
    Public Sub CODES_GivesCheckedCodesInListOrder()
        Dim ctl As New cctCheckBoxListText()
        ' With no items the count is -1, so nothing is read and the result is empty.
        Assert.Equal("", ctl.CODES)
        ctl.Item = "1,Red,22,Blue,3,Green"
        Assert.Equal("", ctl.CODES)
        Dim chk = Boxes(ctl)
        Click(chk(2))
        Click(chk(0))
        ' The boxes were clicked in the order 2 then 0, yet the codes come back in list order.
        Assert.Equal("1,3", ctl.CODES)
        Click(chk(0))
        Assert.Equal("3", ctl.CODES)
    End Sub

    <Fact>
    Public Sub LenB_CountsFullWidthAsTwoBytes()
        ' A is one byte and each full-width hiragana is two, giving 1 + 2 + 2 = 5.
        Assert.Equal(5, New cctCheckBoxListText().LenB("Aあい"))
    End Sub
End Class
