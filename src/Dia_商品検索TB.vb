''' <summary>
''' A modal product picker that lists products from the database and hands the chosen code and name
''' back to the caller. The caller sets ConnectionString, AppTitle and optionally 有効区分 before
''' showing the form, because Load immediately runs Init_Form and then Set_List. The user picks a
''' row with the 選択 button, F1, Enter in the grid or a double-click, and all of these go through
''' btnFunction_Click. That handler stores 商品CD, 商品名 and 確定 = True. The 閉じる button, F12 and Escape
''' take the same handler's other branch, which resets the code to 0, the name to empty and 確定 to
''' False before closing.
''' </summary>
Public Class Dia_商品検索TB

#Region " 構造体宣言 "

    ''' <summary>ローカル変数</summary>
    Private Structure STRUCT_LOCAL
        ''' <summary>接続文字列</summary>
        Dim strConnectionString As String
        ''' <summary>アプリケーション名</summary>
        Dim strAppTitle As String
        ''' <summary>有効商品区分</summary>
        Dim int有効区分 As Integer
        ''' <summary>商品CD</summary>
        Dim int商品CD As Integer
        ''' <summary>商品名</summary>
        Dim str商品名 As String
        ''' <summary>確定フラグ</summary>
        Dim bln確定 As Boolean
    End Structure

#End Region

#Region " 内部変数宣言 "

    ''' <summary>ローカル変数</summary>
    ''' <remarks>このフォーム内のローカル変数をまとめる</remarks>
    Private m_Local As STRUCT_LOCAL
    ''' <summary>共通関数オブジェクト</summary>
    ''' <remarks>ローカルの共通関数を呼び出すときに使用する</remarks>
    Private m_clsICF As New cls_PelnotraCommonFunction

#End Region

#Region " プロパティー処理 "
    ''' <summary>接続文字列</summary>
    ''' <value>データベースの接続文字列</value>
    WriteOnly Property ConnectionString() As String
        Set(ByVal value As String)
            ' Set_List connects with this value during Load, so it must be assigned before the
            ' form is shown.
            m_Local.strConnectionString = value
        End Set
    End Property

    ''' <summary>アプリケーションタイトル</summary>
    WriteOnly Property AppTitle() As String
        Set(ByVal value As String)
            m_Local.strAppTitle = value
        End Set
    End Property


    ''' <summary>有効区分</summary>
    ''' <value>1の場合は有効な商品のみを検索する</value>
    WriteOnly Property 有効区分() As Integer
        Set(ByVal value As Integer)
            ' Only the value 1 filters; any other value also lists products whose 有効FLG is not 0,
            ' while deleted products stay excluded either way.
            m_Local.int有効区分 = value
        End Set
    End Property

    ''' <summary>選択された商品コード</summary>
    ''' <value>選択された商品コード</value>
    ReadOnly Property 商品CD() As Integer
        Get
            ' Meaningful only when 確定 is True; otherwise it is 0.
            Return m_Local.int商品CD
        End Get
    End Property

    ''' <summary>選択された商品名</summary>
    ''' <value>選択された商品名</value>
    ReadOnly Property 商品名() As String
        Get
            Return m_Local.str商品名
        End Get
    End Property

    ''' <summary>ローカルフォームの閉じる理由</summary>
    ''' <value>Trueは選択ボタンはクリックした場合、Falseは別なボタンクリックした場合</value>
    ReadOnly Property 確定() As Boolean
        Get
            ' Stays False unless the 選択 branch ran, so closing by any other route reads as a
            ' cancel.
            Return m_Local.bln確定
        End Get
    End Property
#End Region

#Region " 画面表示処理 "
    ''' <summary>画面を初期化する</summary>
    Private Sub Init_Form()
        m_clsICF.SetRegionToLabel(lbl_Message)
        lbl_Message.Text = "商品を選択して、【選択(F1)】ボタンをクリックしてください"

        ''データグリッドをクリア
        dgv_一覧.Rows.Clear()
        dgv_一覧.ClearSelection()

    End Sub

    ''' <summary>検索した結果よりデータグリッドを書く</summary>
    Private Sub Set_List()
        Dim strSQL As String                ''検索文字列

        ''データグリッドをクリア
        dgv_一覧.Rows.Clear()

        ''商品の一覧を取得する
        Dim cmd As SqlClient.SqlCommand
        Dim dc As SqlClient.SqlConnection


        strSQL = String.Empty
        ' Products whose 削除済FLG is NULL count as not deleted. The LEFT JOIN keeps products with no
        ' matching category item, so their 名称 comes back NULL and shows as empty text.
        strSQL = "SELECT SYOHIN.*, KBN.*"
        strSQL &= " FROM"
        strSQL &= " (SELECT 商品CD, 商品名, カナ名称, 商品区分, 有効FLG"
        strSQL &= " FROM M_20_商品"
        strSQL &= " WHERE ISNULL(削除済FLG, 0) = 0"
        ' With the filter on, every listed row has 有効FLG = 0, so every row shows ◎.
        If m_Local.int有効区分 = 1 Then
            strSQL &= " AND 有効FLG = 0"
        End If
        strSQL &= ") AS SYOHIN"
        strSQL &= " LEFT JOIN"
        strSQL &= " (SELECT 名称, ITEMCD"
        strSQL &= " FROM M_02_ITEM"
        strSQL &= " WHERE ITEM区分 = 'CRM_SKBN'"
        strSQL &= " AND 見出区分 = 0"
        strSQL &= " AND ISNULL(削除済FLG, 0) = 0) AS KBN"
        strSQL &= " ON SYOHIN.商品区分 = KBN.ITEMCD"
        ' Ordering by code makes row 0, the one preselected below, the lowest product code.
        strSQL &= " ORDER BY SYOHIN.商品CD;"

        dc = New SqlClient.SqlConnection
        ' If the connection or the query fails, the grid stays empty and the count label keeps its
        ' previous text.
        If m_clsICF.ConnectDatabase(dc, m_Local.strConnectionString) = False Then Exit Sub
        cmd = New SqlClient.SqlCommand(strSQL, dc)
        Dim dr As SqlClient.SqlDataReader = Nothing
        Try
            dr = cmd.ExecuteReader
            cmd.Dispose()

            ' Holds the five grid columns in order: code, name, kana, category name and validity
            ' mark. The same array is refilled for each row before Rows.Add.
            Dim buffStrings(4) As String

            While dr.Read()
                buffStrings(0) = dr("商品CD").ToString
                buffStrings(1) = dr("商品名").ToString
                buffStrings(2) = dr("カナ名称").ToString
                buffStrings(3) = dr("名称").ToString
                buffStrings(4) = dr("有効FLG").ToString

                '---------------------------------------------------------------------
                ''商品有効FLG
                '0 - 有効
                '1 - 無効
                Select Case m_clsICF.ValEx(buffStrings(4))
                    ' For example, a flag of "0" shows ◎ and "1" shows ×; any other value leaves
                    ' the cell blank.
                    Case 0
                        buffStrings(4) = "◎"
                    Case 1
                        buffStrings(4) = "×"
                    Case Else
                        buffStrings(4) = String.Empty
                End Select
                dgv_一覧.Rows.Add(buffStrings)
            End While

        Catch ex As Exception
            ' Removes rows added before the failure, so a partial list is never shown.
            dgv_一覧.Rows.Clear()
            Exit Sub
        Finally
            If dr IsNot Nothing Then dr.Close()

            dc.Close()
            dc.Dispose()
        End Try

        ' Clears any selection the grid made while rows were added, so at most the first row ends
        ' up selected.
        dgv_一覧.ClearSelection()

        ' The count is right-aligned to width 3, for example 7 becomes "  7"; counts above 999
        ' print in full.
        lbl_登録件数.Text = String.Format("登録件数　{0,3:##0}　件", dgv_一覧.RowCount)
        If dgv_一覧.RowCount > 0 Then
            ''データグリッドの最初行を選択状態にする
            dgv_一覧.Rows(0).Selected = True
        End If

    End Sub

#End Region

#Region "イベント処理"

#Region "【キー制御】"
    ''' <summary>ファンクションキーの制御</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Dia_商品検索TB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.F1
                btn_選択.PerformClick()
            Case Keys.F12
                btn_閉じる.PerformClick()
            Case Keys.Escape
                btn_閉じる.PerformClick()
        End Select
    End Sub
#End Region

#Region "【画面ロード】"
    ''' <summary>画面起動する処理</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub Dia_商品検索TB_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Init_Form must run first to set the message label; Set_List then clears and refills the
        ' grid itself.
        Call Init_Form()
        Call Set_List()
    End Sub
#End Region

#Region "【ボタンクリックイベント・プロセス】"
    ''' <summary>全てのボタンのクリックをここで受け付ける</summary>
    ''' <param name="sender">呼び出し元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub btnFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_選択.Click, _
                                                                                               btn_閉じる.Click
        Dim intRow As Integer = 0

        ' Dispatch uses the late-bound Name of the sender, so renaming either button silently
        ' stops its branch from running.
        Select Case sender.name
            Case "btn_選択"
                ' Both checks are needed, because ClearSelection can leave a current cell that is
                ' not selected; in that case, or with an empty grid, the warning is shown instead.
                If dgv_一覧.CurrentCell IsNot Nothing AndAlso dgv_一覧.CurrentCell.Selected = True Then
                    ''選択した行の列0の値が商品CD
                    intRow = dgv_一覧.CurrentCell.RowIndex
                    ' Column 0 holds the code as text, which ValEx converts back to a number;
                    ' column 1 is the displayed product name.
                    m_Local.int商品CD = m_clsICF.ValEx(dgv_一覧(0, intRow).Value)
                    m_Local.str商品名 = dgv_一覧(1, intRow).Value
                    m_Local.bln確定 = True
                    Close()
                Else
                    MessageBox.Show("有効な行が選択されていません。", "確認 - " & m_Local.strAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Case "btn_閉じる"
                ' Resetting here stops a caller from seeing values left over from an earlier
                ' confirmed selection.
                m_Local.int商品CD = 0
                m_Local.str商品名 = ""
                m_Local.bln確定 = False
                Close()
        End Select

    End Sub
#End Region

#Region "【閉じる】"

    ''' <summary>ダブルクリック処理</summary>
    ''' <param name="sender">コールし出し元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub dgv_一覧_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgv_一覧.CellDoubleClick
        ' Goes through the 選択 button, so the current cell, not the clicked position, decides the
        ' chosen row.
        btn_選択.PerformClick()
    End Sub


    ''' <summary>Enterキー処理</summary>
    ''' <param name="sender">コールし出し元オブジェクト</param>
    ''' <param name="e">イベント引数</param>
    Private Sub dgv_一覧_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgv_一覧.KeyDown
        ' Enter in the grid confirms the current row through the same path as F1.
        If e.KeyCode = Keys.Enter Then
            btn_選択.PerformClick()
        End If
    End Sub
#End Region

#End Region

#Region "コンストラクタ"

    ''' <summary>コンストラクタ</summary>
    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()


        ' The default shows only valid products unless the caller changes 有効区分 before the form
        ' loads.
        m_Local.int有効区分 = 1
        m_Local.int商品CD = 0
        m_Local.str商品名 = String.Empty
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

#End Region

End Class
