' フォームは一つずつ開く
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class DialogTests

    ''' <summary>開けないデータベース: 一覧は空のまま、例外は出ない</summary>
    Public Const ClosedPort As String = "Data Source=127.0.0.1,1;User ID=sa;Password=sa;Connect Timeout=1"

    ''' <summary>名前でダイアログのコントロールを探す</summary>
    Public Shared Function Find(Of T As Control)(ByVal dlg As Form, ByVal name As String) As T
        ' Find with True searches nested containers too; when no control has the name, index 0
        ' throws, so a renamed control fails the test here.
        Return CType(dlg.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>呼び出し側と同じ手順でダイアログを開く</summary>
    Public Shared Function Open(ByVal connectionString As String, Optional ByVal 有効区分 As Integer? = Nothing) As Pelnotra.Dialog.Dia_商品検索TB
        Dim dlg As New Pelnotra.Dialog.Dia_商品検索TB
        dlg.ConnectionString = connectionString
        dlg.AppTitle = "Tests"
        If 有効区分.HasValue Then dlg.有効区分 = 有効区分.Value
        ' Show returns at once, unlike ShowDialog, so the test can drive the open form, and the
        ' tests inspect it straight after this returns.
        dlg.Show()
        Return dlg
    End Function

    <Fact>
    Public Sub CloseWithoutChoosingHandsBackNothing()
        ' Port 1 on the loopback refuses the connection and Connect Timeout=1 bounds the wait, so
        ' the dialog opens without data.
        Using dlg = Open(ClosedPort)
            Find(Of Button)(dlg, "btn_閉じる").PerformClick()
            Assert.False(dlg.Visible)
            Assert.False(dlg.確定)
            Assert.Equal(0, dlg.商品CD)
            Assert.Equal("", dlg.商品名)
        End Using
    End Sub

    <Fact>
    Public Sub UnreachableDatabaseLeavesTheListEmpty()
        Using dlg = Open(ClosedPort)
            Assert.Equal(0, Find(Of DataGridView)(dlg, "dgv_一覧").RowCount)
            Assert.Equal("商品を選択して、【選択(F1)】ボタンをクリックしてください", Find(Of Label)(dlg, "lbl_Message").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ValExReadsNumbersAndTreatsBlanksAsZero()
        Dim icf As New Pelnotra.Dialog.cls_PelnotraCommonFunction
        ' Val gives 12.0 here, while the other three cases meet the Nothing/DBNull check or Val of
        ' an empty string.
        Assert.Equal(12.0, icf.ValEx("12"))
        Assert.Equal(0.0, icf.ValEx(""))
        Assert.Equal(0.0, icf.ValEx(DBNull.Value))
        Assert.Equal(0.0, icf.ValEx(Nothing))
    End Sub

End Class
