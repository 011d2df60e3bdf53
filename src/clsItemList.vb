''' <summary>
''' cctDomainUpDownTextの項目（コードと表示値の組）
''' </summary>
Public Class clsItemList

    '' ++++ Private領域 ++++
    '' コード値
    Private m_strKey As String

    '' 表示値
    Private m_strValue As String
    '' ++++　Private領域終了　++++

    '' ++++ コンストラクタ ++++
    Public Sub New(ByVal strKey As String, ByVal strValue As String)
        m_strKey = strKey
        m_strValue = strValue
    End Sub
    '' ++++　コンストラクタ終了　++++

    '' ++++ Public処理 ++++
    '' DomainUpDownは項目をToStringで表示する
    Public Overrides Function ToString() As String
        Return m_strValue
    End Function
    '' ++++　Public処理終了　++++
End Class
