'' 使用例：引数は Item 文字列、ShowCode の順（省略時はサンプル値）
Public Class frmExample
    Inherits Form

    Private cctDomainUpDown As New cctDomainUpDownText()
    Private cctCheckBoxList As New cctCheckBoxListText()
    Private WithEvents btnShow As New Button()
    Private lblResult As New Label()

    Public Sub New(ByVal strItem As String, ByVal intShowCode As Integer)
        Me.Text = "cctDomainUpDownText / cctCheckBoxListText"
        Me.ClientSize = New Size(320, 190)

        cctDomainUpDown.SetBounds(12, 12, 200, 20)
        cctDomainUpDown.Item = strItem
        ' Item is set before ShowCode, and on the check-box list each of these setters rebuilds
        ' the boxes, so the second call redraws them with the code width.
        cctDomainUpDown.ShowCode = intShowCode

        cctCheckBoxList.SetBounds(12, 44, 296, 100)
        cctCheckBoxList.Item = strItem
        cctCheckBoxList.ShowCode = intShowCode

        btnShow.SetBounds(12, 154, 75, 24)
        btnShow.Text = "Show"
        lblResult.SetBounds(96, 158, 212, 20)

        Me.Controls.AddRange(New Control() {cctDomainUpDown, cctCheckBoxList, btnShow, lblResult})
    End Sub

    Private Sub btnShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnShow.Click
        ' CODES joins the checked codes with commas in list order and is empty when nothing is
        ' checked.
        lblResult.Text = "CODE=" & cctDomainUpDown.CODE & "  CODES=" & cctCheckBoxList.CODES
    End Sub

    Public Shared Sub Main(ByVal args As String())
        ' In the default sample, code 22 is one byte longer than 1 and 3, so ShowCode 0 pads those
        ' two with one space each.
        Dim strItem As String = If(args.Length > 0, args(0), "1,Red,22,Blue,3,Green")
        Dim intShowCode As Integer = If(args.Length > 1, CInt(args(1)), 0)
        Application.Run(New frmExample(strItem, intShowCode))
    End Sub
End Class
