''' <summary>商品マスタ検索ダイアログの使用例</summary>
''' <remarks>引数: 接続文字列 [有効区分]</remarks>
Module Program

    <STAThread()>
    Sub Main(ByVal args() As String)
        Using dlg As New Pelnotra.Dialog.Dia_商品検索TB
            ' With no arguments this indexing throws before the dialog is shown.
            dlg.ConnectionString = args(0)
            dlg.AppTitle = "PelnotraDialog Example"
            If args.Length > 1 Then dlg.有効区分 = CInt(args(1))
            dlg.ShowDialog()
            Console.OutputEncoding = New Text.UTF8Encoding(False)
            ' The results are read after ShowDialog returns and before Using disposes the dialog.
            Console.WriteLine("確定: {0}", dlg.確定)
            Console.WriteLine("商品CD: {0}", dlg.商品CD)
            Console.WriteLine("商品名: {0}", dlg.商品名)
        End Using
    End Sub

End Module
