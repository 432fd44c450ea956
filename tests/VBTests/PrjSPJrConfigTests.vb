Imports System.IO
Imports System.Xml
Imports prjSP_Jr_Config

''' <summary>
''' 005 prjSPJrConfig（環境設定）：ログイン、設定の登録、パスワード変更、フォルダ参照・ネットワーク検索、終了。
''' SpJrConfig.xml を書き換えるので、各テストの後で元に戻す。
''' </summary>
Public Class PrjSPJrConfigTests
    Implements IDisposable

    ''' <summary>
    ''' Bytes read when each test instance is created, so the network test can prove that nothing
    ''' was written.
    ''' </summary>
    Private ReadOnly m_Original As Byte() = File.ReadAllBytes(ConfigFile)
    Private ReadOnly m_Msgs As New List(Of String)
    ''' <summary>
    ''' The constant leaves out the opening bracket of the message, so assertions match it with
    ''' EndsWith.
    ''' </summary>
    Private Const EXIT_MSG As String = "環境設定」を終了しますか？"

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This class does not inherit MainTest, so no database is reset; only forms and
        ' SpJrConfig.xml are cleaned up.
        CleanUp()
    End Sub

    ''' <summary>パスワード画面を開いて入力し ＯＫ を押す。開いた設定画面（無ければ Nothing）を返す</summary>
    Private Function Login(ByVal input As String, Optional ByRef pw As frm_00_Password = Nothing) As frm_01_Main
        ' The password form is passed back ByRef, so callers can check it after the login.
        pw = New frm_00_Password
        pw.Show()
        Ctl(Of TextBox)(pw, "txt_ID").Text = input
        Click(pw, "txt_IDOK_Click")
        ' Returns Nothing when OK did not open a settings form.
        Return Application.OpenForms.OfType(Of frm_01_Main)().FirstOrDefault()
    End Function

    Private Function Saved() As XmlElement
        Dim doc As New XmlDocument
        ' The file is loaded fresh on each call, so it shows what was actually saved on disk.
        doc.Load(ConfigFile)
        Return doc.DocumentElement
    End Function

    <Fact>
    Public Sub LogInWithStoredPasswordOpensSettingsFormWithStoredValues()
        SetConfig("ConfigPass", "Secret")
        Dim pw As frm_00_Password = Nothing
        ' The spaces around the input and its different case are still accepted, which shows the
        ' password is trimmed and compared without case.
        Dim main As frm_01_Main = Login("  secret ", pw)

        Assert.NotNull(main)
        Assert.True(main.Visible)
        Assert.False(pw.Visible)
        ' The settings form keeps the stored spelling of the password, not what was typed.
        Assert.Equal("Secret", main.ConfigPass)
        Assert.True(Ctl(Of CheckBox)(main, "Chk_PrintOK").Checked)
        Assert.True(Ctl(Of RadioButton)(main, "RB_School1").Checked)
        Assert.Equal("C:\Library\Database\", Ctl(Of TextBox)(main, "txt_UseDir").Text)
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsErrorAndStaysButMasterWordOpens()
        SetConfig("ConfigPass", "Secret")
        Answer(DialogResult.OK, m_Msgs)
        Dim pw As frm_00_Password = Nothing
        Assert.Null(Login("Secret2", pw))
        Assert.Equal({"パスワードが違います。"}, m_Msgs)
        Assert.True(pw.Visible)

        ' " Admin " opens the settings even though a different password is stored.
        Assert.NotNull(Login(" Admin "))
    End Sub

    <Fact>
    Public Sub SaveWritesCheckedBoxesModeColourAndFolderInShiftJis()
        SetConfig("RentRireki", "1")
        Dim sjis As Text.Encoding = Text.Encoding.GetEncoding(932)
        ' Three elements are added just before the closing root tag, so the save has to carry
        ' settings that no visible control shows.
        File.WriteAllText(ConfigFile, File.ReadAllText(ConfigFile, sjis).Replace("</LOADCONFIG_DATA>",
                          "<Flg_CuteLibrary>1</Flg_CuteLibrary><Cl_StartPos>3</Cl_StartPos><Cl_WordCnt>10</Cl_WordCnt></LOADCONFIG_DATA>"), sjis)
        Dim main As frm_01_Main = Login("")
        Ctl(Of RadioButton)(main, "RB_School2").Checked = True
        Ctl(Of CheckBox)(main, "Chk_PrintOK").Checked = False
        Ctl(Of CheckBox)(main, "chk_Yoyakumei").Checked = True
        Ctl(Of RadioButton)(main, "RB_Color3").Checked = True
        ' "No" to the exit question that follows the save keeps the form open.
        Answer(DialogResult.No, m_Msgs)
        Click(main, "btn_Set_Click")

        ' 登録の後は終了確認。「いいえ」なら画面は残り、ファイルは保存済み
        Assert.Single(m_Msgs)
        Assert.EndsWith(EXIT_MSG, m_Msgs(0))
        Assert.True(main.Visible)
        Dim config As XmlElement = Saved()
        ' The saved elements must come in exactly this order, with the appended ones last.
        Assert.Equal("Mode RentReturn Rireki Flg_Print Flg_Yoyaku Flg_Jisseki Flg_BookName Flg_Jisseki2 Flg_SeitoName Flg_YmdRep " &
                     "Flg_Cancel Flg_StudentID PenColor Img_OK_On ConfigPass UseMstDir Flg_Wor Flg_Yayakumei RentRireki " &
                     "Flg_CuteLibrary Cl_StartPos Cl_WordCnt",
                     String.Join(" ", config.ChildNodes.Cast(Of XmlElement)().Select(Function(e) e.Name)))
        Assert.Equal("1", config("Mode").InnerText)
        Assert.Equal("0", config("Flg_Print").InnerText)
        Assert.Equal("1", config("Flg_Yoyaku").InnerText)
        Assert.Equal("1", config("Flg_Yayakumei").InnerText)
        Assert.Equal("2", config("PenColor").InnerText)
        ' 隠れた一つの箱を使う二つの履歴フラグは、読んだ値のまま別々に書かれる
        Assert.Equal("0", config("Rireki").InnerText)
        Assert.Equal("1", config("RentRireki").InnerText)
        Assert.Equal("C:\Library\Database\", config("UseMstDir").InnerText)
        ' 空のパスワードは全角スペース（Shift_JIS で 81 40）で書かれる
        Assert.Equal("　", config("ConfigPass").InnerText)
        ' BitConverter.ToString joins the bytes with hyphens, so "81-40" finds the full-width
        ' space bytes anywhere in the file.
        Assert.Contains("81-40", BitConverter.ToString(File.ReadAllBytes(ConfigFile)))
        ' 読んだキューテイの設定（タブは画面に出ない）も書き戻される
        Assert.Equal({"1", "3", "10"}, {config("Flg_CuteLibrary").InnerText, config("Cl_StartPos").InnerText, config("Cl_WordCnt").InnerText})
    End Sub

    ''' <summary>
    ''' ネットワークの検索は進行表示（prjProgressBar.exe、無ければ例外）を出して終わる。この機械から見えるのはこのコンピュータ
    ''' だけで共有 \\名前\SpJr5 は無いので一覧は空、フォルダも決まらないので登録は断られる
    ''' </summary>
    <Fact>
    Public Sub NetworkSearchAndNetworkModeWithoutFolderShowsMessageAndSavesNothing()
        Dim main As frm_01_Main = Login("")
        Ctl(Of CheckBox)(main, "Chk_NetworkOK").Checked = True
        ' With network mode on, searching finds no shared folder, so the folder box stays empty.
        Click(main, "btn_Search_Click")
        Assert.Empty(Ctl(Of ListView)(main, "LV_NetWorkPC").Items)
        ' The cursor must be back to default after the search finishes.
        Assert.Equal(Cursors.Default, main.Cursor)
        Assert.Equal("", Ctl(Of TextBox)(main, "txt_UseDir").Text)
        Answer(DialogResult.OK, m_Msgs)
        Click(main, "btn_Set_Click")

        Assert.Equal({"ネットワークコンピュータが指定されていません。"}, m_Msgs)
        ' Byte-for-byte equality with the start-of-test file shows the refused save wrote nothing.
        Assert.Equal(m_Original, File.ReadAllBytes(ConfigFile))
        Assert.True(main.Visible)
    End Sub

    <Fact>
    Public Sub ChangedPasswordIsSavedAndOpensNextLogin()
        SetConfig("ConfigPass", "Secret")
        Dim main As frm_01_Main = Login("secret")
        ' The dialog opens modally inside btn_Password_Click, so its inputs are filled from the
        ' timer.
        OnNext(Function(f) TypeOf f Is frm_02_Password,
               Sub(f)
                   ' The old password matches in a different case, and the two new ones differ
                   ' only in case. The value kept is the first new box's NewPass.
                   Ctl(Of TextBox)(f, "txt_Password_OLD").Text = "SECRET"
                   Ctl(Of TextBox)(f, "txt_Password_NEW1").Text = "NewPass"
                   Ctl(Of TextBox)(f, "txt_Password_NEW2").Text = "newpass"
                   Click(f, "btn_Set_Click")
               End Sub)
        Click(main, "btn_Password_Click")
        Assert.Equal("NewPass", main.ConfigPass)

        Answer(DialogResult.No, m_Msgs)
        Click(main, "btn_Set_Click")
        Assert.Equal("NewPass", Saved()("ConfigPass").InnerText)
        ' The old settings form is disposed so that Login's FirstOrDefault finds the newly opened
        ' one.
        main.Dispose()
        Assert.NotNull(Login("newpass"))
    End Sub

    <Fact>
    Public Sub PasswordChangeRejectsWrongOldAndUnequalNew()
        ' The dialog is shown modeless with the stored password given directly, without going
        ' through the settings form.
        Dim dlg As New frm_02_Password With {.ConfigPass = "Secret"}
        dlg.Show()
        Ctl(Of TextBox)(dlg, "txt_Password_OLD").Text = "Secret1"
        Ctl(Of TextBox)(dlg, "txt_Password_NEW1").Text = "a"
        Ctl(Of TextBox)(dlg, "txt_Password_NEW2").Text = "a"
        Answer(DialogResult.OK, m_Msgs)
        Click(dlg, "btn_Set_Click")
        ' A wrong old password empties only the old-password box.
        Assert.Equal("", Ctl(Of TextBox)(dlg, "txt_Password_OLD").Text)

        ' "secret" now matches, but the new entries "a" and "b" differ, so the first new box is
        ' emptied.
        Ctl(Of TextBox)(dlg, "txt_Password_OLD").Text = "secret"
        Ctl(Of TextBox)(dlg, "txt_Password_NEW2").Text = "b"
        Answer(DialogResult.OK, m_Msgs)
        Click(dlg, "btn_Set_Click")
        Assert.Equal({"「旧パスワード」が一致しません。もう一度入力してください", "「新パスワード」と「再入力」が一致しません。もう一度入力してください!"}, m_Msgs)
        Assert.Equal("", Ctl(Of TextBox)(dlg, "txt_Password_NEW1").Text)
        Assert.True(dlg.Visible)
    End Sub

    ''' <summary>参照：Sp_dbv50.mdb のあるフォルダは使用フォルダになり、無いフォルダはメッセージで断られる</summary>
    <Fact>
    Public Sub BrowseTakesOnlyFolderHoldingTheDatabase()
        Dim db As String = Path.Combine(Path.GetTempPath(), "spjr_db"), other As String = Path.Combine(Path.GetTempPath(), "spjr_other")
        Directory.CreateDirectory(db)
        Directory.CreateDirectory(other)
        ' An empty file is enough; only the file's presence in the folder is checked.
        File.WriteAllText(Path.Combine(db, "Sp_dbv50.mdb"), "")
        Dim main As frm_01_Main = Login("")
        Ctl(Of CheckBox)(main, "Chk_NetworkOK").Checked = True
        For Each folder As String In {db, other}
            OnNext(Function(f) f.GetType().Name = "DialogForm",
                   Sub(f)
                       ' On Mono the folder dialog runs in a DialogForm whose private owner field
                       ' holds the FolderBrowserDialog. The path is set there before OK.
                       CType(f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), FolderBrowserDialog).SelectedPath = folder
                       f.DialogResult = DialogResult.OK
                   End Sub)
            ' Only the folder without the database brings up a message.
            If folder = other Then Answer(DialogResult.OK, m_Msgs)
            Click(main, "btn_Share_Search_Click")
        Next
        ' The database folder is deleted recursively because it still holds the file.
        Directory.Delete(db, True)
        Directory.Delete(other)

        ' The accepted folder is stored with a trailing backslash, and the rejected one leaves the
        ' share box empty.
        Assert.Equal(db & "\", Ctl(Of TextBox)(main, "txt_UseDir").Text)
        Assert.Equal("", Ctl(Of TextBox)(main, "txt_Share_Search").Text)
        Assert.Single(m_Msgs)
        Assert.EndsWith("」基本ソフトのデータベースフォルダではありません。", m_Msgs(0))
    End Sub

    <Fact>
    Public Sub QuitAsksFirstAndEndsOnlyOnYes()
        Dim main As frm_01_Main = Login("")
        Answer(DialogResult.No, m_Msgs)
        Click(main, "btn_Exit_Click")
        Assert.True(main.Visible)

        ' 「はい」は Application.Exit。Mono の Application.Exit は開いている画面の Closing をもう一度起こすので、
        ' 2 度目の確認には「いいえ」で答える（その Exit だけが取り消され、画面は閉じる）
        Answer(DialogResult.Yes, m_Msgs)
        Answer(DialogResult.No, m_Msgs)
        Click(main, "btn_Exit_Click")
        Assert.All(m_Msgs, Sub(m) Assert.EndsWith(EXIT_MSG, m))
        Assert.True(main.IsDisposed)
        ' After the exit no form is open.
        Assert.Empty(Application.OpenForms)
    End Sub

End Class
