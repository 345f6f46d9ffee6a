''' <summary>一覧と選択: 行はテスト自身がスタンドイン経由で入れる (stubs/start.sh が起動しておく)</summary>
Public Class ListTests

    Private Shared ReadOnly StandIn As String = "Data Source=127.0.0.1," & If(Environment.GetEnvironmentVariable("STANDIN_PORT"), "14330") & ";User ID=pelnotra;Password=pelnotra"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so both tables are emptied and refilled before
    ''' every test.
    ''' </summary>
    Public Sub New()
        Execute("DELETE FROM M_20_商品; DELETE FROM M_02_ITEM")
        Dim 商品 As String = "INSERT INTO M_20_商品 (商品CD, 商品名, カナ名称, 商品区分, 有効FLG, 削除済FLG) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)"
        Execute(商品, 2, "みかん", "ミカン", "Z", 0, 0)
        ' Nothing is sent as a NULL 削除済FLG, and product 1 still appears in the default list, so
        ' NULL counts as not deleted.
        Execute(商品, 1, "りんご", "リンゴ", "A", 0, Nothing)
        ' Product 3 (有効FLG 1) shows only with 有効区分 0, marked ×; product 4 (削除済FLG 1) never shows.
        Execute(商品, 3, "ぶどう", "ブドウ", "A", 1, 0)
        Execute(商品, 4, "もも", "モモ", "A", 0, 1)
        Dim 区分 As String = "INSERT INTO M_02_ITEM (ITEM区分, ITEMCD, 名称, 見出区分, 削除済FLG) VALUES (@p0, @p1, @p2, @p3, @p4)"
        Execute(区分, "CRM_SKBN", "A", "果物", 0, 0)
        ' Z's only CRM_SKBN row has 見出区分 1 and its other row is under OTHER, and the expected rows
        ' give product 2 a blank 区分 cell.
        Execute(区分, "CRM_SKBN", "Z", "見出し", 1, 0)
        Execute(区分, "OTHER", "Z", "他の区分", 0, 0)
    End Sub

    Private Shared Sub Execute(ByVal sql As String, ByVal ParamArray values() As Object)
        Using dc As New SqlClient.SqlConnection(StandIn), cmd As New SqlClient.SqlCommand(sql, dc)
            For i As Integer = 0 To values.Length - 1
                ' Nothing is sent as DBNull, and AddWithValue types each parameter from its value,
                ' here int or nvarchar.
                cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            dc.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Rows(ByVal grid As DataGridView) As String()
        ' Joins each row's cell values with "|"; a null or DBNull cell adds nothing, giving "||"
        ' for product 2.
        Return grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray()
    End Function

    <Fact>
    Public Sub ListsActiveProductsByDefault()
        Using dlg = DialogTests.Open(StandIn)
            Dim grid = DialogTests.Find(Of DataGridView)(dlg, "dgv_一覧")
            Assert.Equal({"1|りんご|リンゴ|果物|◎", "2|みかん|ミカン||◎"}, Rows(grid))
            Assert.Equal("登録件数　  2　件", DialogTests.Find(Of Label)(dlg, "lbl_登録件数").Text)
            Assert.Equal(0, grid.SelectedRows(0).Index)
        End Using
    End Sub

    <Fact>
    Public Sub Lists有効区分0IncludesInactiveProducts()
        Using dlg = DialogTests.Open(StandIn, 0)
            Assert.Equal({"1|りんご|リンゴ|果物|◎", "2|みかん|ミカン||◎", "3|ぶどう|ブドウ|果物|×"}, Rows(DialogTests.Find(Of DataGridView)(dlg, "dgv_一覧")))
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingHandsBackTheCurrentRow()
        Using dlg = DialogTests.Open(StandIn)
            Dim grid = DialogTests.Find(Of DataGridView)(dlg, "dgv_一覧")
            ' The indexer takes column, then row, so this picks a cell in row 1, which is product
            ' 2's.
            grid.CurrentCell = grid(2, 1)
            DialogTests.Find(Of Button)(dlg, "btn_選択").PerformClick()
            Assert.False(dlg.Visible)
            Assert.True(dlg.確定)
            Assert.Equal(2, dlg.商品CD)
            Assert.Equal("みかん", dlg.商品名)
        End Using
    End Sub

End Class
