' A DomainUpDown control whose entries come from one comma-separated string of alternating codes
' and names. Setting Item or ShowCode rebuilds the list at once. The string is split into a
' two-column DataTable, and each row becomes a clsItemList entry with a key and display text. The
' codes are also kept in a parallel array that CODE reads by SelectedIndex. ShowCode decides
' whether the display text is the name alone or the code padded to a Shift_JIS byte width, then
' "：" and the name.
Imports System.Windows.Forms

''' <summary>
''' DropDownListボックスの項目を動的に作成するコントロール
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(cctDomainUpDownText), "cctDomainUpDown.bmp")> _
Public Class cctDomainUpDownText
    Inherits System.Windows.Forms.DomainUpDown

    '' ++++ Private領域 ++++
    '' Itemsの設定値
    Private m_strItem As String = ""

    '' ShowCodeの設定値（-1：表示しない（初期値）、0：最大長に合わせる、1以上：文字数で指定）
    Private m_intShowCode As Integer = -1

    '' コードの集合
    Private m_strValues As String() = Nothing
    '' ++++　Private領域終了　++++

    '' ++++ コンストラクタ ++++
    Public Sub New()
        '' デフォルトの設定値
        m_intShowCode = -1

        '' 背景色を決定
        Me.BackColor = Color.LightYellow
    End Sub
    '' ++++　コンストラクタ終了　++++

    '' ++++ Private処理 ++++
    '******************************************************************************
    '*  機能      : DataTableオブジェクト設定
    '*  返り値    : DataTableオブジェクト　引数に対し、Nothingを返す場合有り
    '*****************************************************************************
    Private Function mfnc_objDataTable() As DataTable
        Dim i As Integer
        Dim strSplitItem As String()
        Dim objColumn As DataColumn
        Dim objRow As DataRow
        Dim objDataTable As DataTable

        '' 引数が空の場合
        If m_strItem Is Nothing OrElse m_strItem.Trim() = "" Then
            ' Nothing, empty or blank input yields Nothing, and the caller then leaves the list empty.
            Return Nothing
        End If

        ' Commas are the only separator, with no quoting, so "01,Tokyo,02,Osaka" gives four parts
        ' and a name cannot contain a comma.
        strSplitItem = m_strItem.Split(","c)

        '' 引数の数が偶数ではない場合
        If Int(strSplitItem.Length / 2) * 2 <> strSplitItem.Length Then
            ' An odd part count such as "01,Tokyo,02" (three parts) rejects the whole string, and
            ' the caller leaves the list empty.
            Return Nothing
        End If

        '' データテーブルを生成
        objDataTable = New DataTable

        '' カラムの定義
        objColumn = New DataColumn
        ' The columns are unnamed and are used only by position: 0 holds the code and 1 holds the
        ' name.
        objDataTable.Columns.Add(objColumn)
        objColumn = New DataColumn
        objDataTable.Columns.Add(objColumn)

        '' 行の定義
        objRow = objDataTable.NewRow()

        '' 行に値を設定
        For i = 0 To strSplitItem.Length - 1
            ' Even indexes start a new pair, so "01,Tokyo,02,Osaka" fills rows (01,Tokyo) and
            ' (02,Osaka).
            If Int(i / 2) * 2 = i Then
                '' 初回でない場合
                If i <> 0 Then
                    ' A finished row is added only when the next code arrives, which is why the
                    ' last row must be added after the loop.
                    objDataTable.Rows.Add(objRow)
                    objRow = objDataTable.NewRow()
                End If
                objRow(0) = strSplitItem(i) '' コード値
            Else
                objRow(1) = strSplitItem(i) '' 名称
            End If
        Next

        '' 最終行を追加
        objDataTable.Rows.Add(objRow)

        Return objDataTable
    End Function

    '******************************************************************************
    '*  機能      : Value値の設定
    '*  返り値    : なし
    '*****************************************************************************
    Private Sub msub_setValue()
        Dim i As Integer
        Dim objClsItemList As clsItemList
        Dim objDataTable As DataTable
        Dim strKey As String = ""
        Dim strValue As String = ""
        Dim intCNT As Integer = 0

        '' データテーブルを取得
        objDataTable = mfnc_objDataTable()

        '' Itemオブジェクトを初期化
        Me.SelectedIndex = -1
        ' The list is cleared before the table is checked, so invalid input leaves the control
        ' with no items.
        Me.Items.Clear()

        '' 背景色を無色にする
        Me.BackColor = Color.Empty

        '' データテーブル存在時処理
        If Not objDataTable Is Nothing Then
            '' 項目文字数制御
            If m_intShowCode = 0 Then
                '' 最大文字数
                For i = 0 To objDataTable.Rows.Count - 1
                    ' The width is counted in Shift_JIS bytes rather than characters, so each
                    ' full-width character in a code counts as two.
                    If intCNT < LenB(objDataTable.Rows(i).Item(0).ToString().Trim()) Then
                        intCNT = LenB(objDataTable.Rows(i).Item(0).ToString().Trim())
                    End If
                Next
            Else
                '' 設定値
                intCNT = m_intShowCode
            End If

            '' DropDownItem設定
            For i = 0 To objDataTable.Rows.Count - 1
                With objDataTable.Rows(i)
                    '' キーの設定
                    strKey = .Item(0).ToString().Trim()
                    '' Values配列状況に合わせる
                    ReDim Preserve m_strValues(i)
                    '' Values値をセット
                    m_strValues(i) = strKey

                    '' 表示値の設定
                    If m_intShowCode = -1 Then
                        '' 表示しない場合
                        strValue = .Item(1).ToString().Trim()
                    Else
                        ' With ShowCode 0 and codes "1" and "123", intCNT is 3, so "1" gets two
                        ' spaces and its names line up after "：". A positive ShowCode sets intCNT
                        ' directly instead.
                        strValue = strKey & Space(intCNT - LenB(strKey)) & "：" & .Item(1).ToString().Trim()
                    End If

                    '' クラスの定義
                    objClsItemList = New clsItemList(strKey, strValue)
                    '' アイテムに追加
                    Me.Items.Add(objClsItemList)
                End With
            Next

            '' 最初の要素を選択（イベントを発生させる）
            Me.SelectedIndex = 0
        End If
    End Sub
    '' ++++　Private処理終了　++++

    '' ++++ Public処理 ++++
    '' 1バイト文字として ※バイト長取得時に使用
    Public Function LenB(ByVal stTarget As String) As Integer
        '' 1バイト文字として ※バイト長取得時に使用
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    '' ++++　Public処理終了　++++

    '' ++++ プロパティ領域 ++++
    '' Item
    '' 対象ドロップダウンリストボックスを作成する場所
    '' ItemにはValue,Nameの順列を「,」（カンマ）にて分けて記述する。単独でコードを設定する場合コマンドは「,」（カンマ）だけでは機能しない。
    '' ※Value,Nameの順列を「,」（カンマ）にて分けて記述しない場合、Nothingを返す
    ''  また　Value,Nameの順列を最後まで設定しない場合、Nothingを返す
    ''  順番通りの時はNothingにならないが、必ずValue,Nameの対になるようにすること
    ''  Value,Nameの組の時にValue,Nameを保持している事、それ以外の時にNothingになることが重要
    ''  戻り値がNothingならリストを消去する
    Public WriteOnly Property Item() As String
        Set(ByVal value As String)
            ' Each assignment rebuilds from both stored fields, so Item and ShowCode may be set in
            ' either order.
            m_strItem = value
            '' 呼び出し
            msub_setValue()
        End Set
    End Property

    '' ShowCode
    '' ドロップダウンリストボックスの表示判定
    '' -1の時、表示をしない（初期値）
    '' 最大長に合わせる時は「0」
    '' 数値を設定した時は、その数値の文字数に合わせる
    Public WriteOnly Property ShowCode() As Integer
        Set(ByVal value As Integer)
            ' Values other than -1 and 0 are used as the padding width in bytes.
            m_intShowCode = value
            '' 呼び出し
            msub_setValue()
        End Set
    End Property

    '' CODE
    '' 選択時の値を返す（キーを返す）
    Public ReadOnly Property CODE() As String
        Get
            ' This needs SelectedIndex to point at an entry built by the last rebuild, and it
            ' returns the trimmed code, not the display text.
            Return m_strValues(Me.SelectedIndex)
        End Get
    End Property
    '' ++++　プロパティ領域終了　++++
End Class
