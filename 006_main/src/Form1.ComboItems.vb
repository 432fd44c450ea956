Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' 並替えのコンボボックスに並替えの項目を入れる
    ''' </summary>
    ''' <param name="Obj">並替えのコンボボックス</param>
    ''' <remarks>項目は並替情報(NarabikaeKensaku.xml の Personal1)と同じ列名。先頭は「指定なし」の空欄。</remarks>
    Private Sub CreateComboItem(ByVal Obj As ComboBox)
        With Obj
            ' Clearing first lets the same combo be filled again without duplicate entries.
            .Items.Clear()
            ' DropDownList keeps the choice to the listed sort items only.
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Items.Add("")
            .Items.Add("請求番号")
            .Items.Add("書名")
            .Items.Add("書名かな")
            .Items.Add("著者名")
            .Items.Add("著者名かな")
            .Items.Add("出版社")
            ' Index 0 selects the blank entry, so no sort item starts chosen.
            .SelectedIndex = 0
        End With
    End Sub

End Class
