Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "レコード定義"

    ''' <summary>
    ''' 検索条件１件(frm_14_Search.Rec_Search と同じ形)
    ''' </summary>
    Friend Structure Rec_Search
        Dim SearchItemName As String     '検索急フィールド 
        Dim SearchItemFrom As String     '検索急条件   From 
        Dim SearchItemTo As String     '検索急条件   To 
        Dim SearchItemJoin As String     'AndOR 演算子 

        Dim Syomei As String
        Dim Tyosyamei As String
        Dim Sousyomei As String
        Dim Bunrui As String
        Dim Naiyou As String
        Dim Hokan As String
    End Structure

#End Region

    ''' <summary>
    ''' 並替えのコンボボックスに並替えの項目を入れる
    ''' </summary>
    ''' <param name="Obj">並替えのコンボボックス</param>
    ''' <remarks>項目は並替情報(NarabikaeKensaku.xml の Personal1)と同じ列名。先頭は「指定なし」の空欄。</remarks>
    Private Sub CreateComboItem(ByVal Obj As ComboBox)
        With Obj
            .Items.Clear()
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.Add("")
            .Items.Add("請求番号")
            .Items.Add("書名")
            .Items.Add("書名かな")
            .Items.Add("著者名")
            .Items.Add("著者名かな")
            .Items.Add("出版社")
            .SelectedIndex = 0
        End With
    End Sub

End Class
