Imports System.Reflection

''' <summary>
''' テスト用の画面操作：ハンドラーの呼び出しと、モーダル画面（メッセージボックス・ダイアログ）への応答。
''' モーダル画面はタイマーで見つけて操作する（Mono + Xvfb で画面を止めずに済む）。
''' </summary>
Public Module Modal

    ''' <summary>
    ''' Every timer is kept here so StopAll can stop answers that never found their dialog.
    ''' </summary>
    Private ReadOnly m_Timers As New List(Of Timer)

    ''' <summary>フォームの Private イベントハンドラーを (Nothing, EventArgs.Empty) で呼ぶ</summary>
    Public Sub Click(ByVal frm As Form, ByVal handler As String)
        Raise(frm, handler, Nothing, EventArgs.Empty)
    End Sub

    ''' <summary>フォームの Private イベントハンドラーを (sender, e) で呼ぶ</summary>
    Public Sub Raise(ByVal frm As Form, ByVal handler As String, ByVal sender As Object, ByVal e As EventArgs)
        ' Only non-public instance methods are looked up, and the handler must take exactly the
        ' two arguments passed.
        frm.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {sender, e})
    End Sub

    ''' <summary>デザイナーの Friend コントロールを名前で取り出す</summary>
    Public Function Ctl(Of T As Control)(ByVal frm As Form, ByVal name As String) As T
        ' The search includes nested containers and takes the first match; a name that does not
        ' exist throws.
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>次に開く、条件に合うモーダル画面に act を行う</summary>
    Public Sub OnNext(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread inside the modal dialog's own message loop,
        ' so it can act while ShowDialog is still blocking the test.
        Dim tm As New Timer With {.Interval = 50}
        m_Timers.Add(tm)
        AddHandler tm.Tick, Sub(s, e)
                                For Each f As Form In Application.OpenForms
                                    ' Only visible modal forms are matched, so a form that is
                                    ' already closing or shown modeless is passed over.
                                    If f.Modal AndAlso f.Visible AndAlso match(f) Then
                                        ' The timer is disposed before act runs, so each OnNext
                                        ' acts once even if act opens another modal form.
                                        tm.Dispose()
                                        act(f)
                                        Exit For
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>まだ出番の来ていない応答を取り消す</summary>
    Public Sub StopAll()
        For Each tm As Timer In m_Timers
            ' Disposing a timer that already fired is harmless, so the whole list is disposed
            ' without checking.
            tm.Dispose()
        Next
        m_Timers.Clear()
    End Sub

    ''' <summary>exe の横の SpJrConfig.xml（005 と 006 が読む設定）と、テストが始まる前のその中身</summary>
    Public ReadOnly ConfigFile As String = IO.Path.Combine(Application.StartupPath, "SpJrConfig.xml")
    ''' <summary>
    ''' Read once when the module is first used, before any test has called SetConfig.
    ''' </summary>
    Private ReadOnly m_Config As Byte() = IO.File.ReadAllBytes(ConfigFile)

    ''' <summary>SpJrConfig.xml の要素 name の値を value にする（Nothing なら要素を消す）。CleanUp で元に戻る</summary>
    Public Sub SetConfig(ByVal name As String, ByVal value As String)
        ' Code page 932 is Shift_JIS, the encoding the config file is read and written in.
        Dim sjis As Text.Encoding = Text.Encoding.GetEncoding(932)
        ' The pattern matches only elements whose value contains no '<', and if the element is
        ' absent the file is written back unchanged, so this never adds an element.
        IO.File.WriteAllText(ConfigFile, Text.RegularExpressions.Regex.Replace(IO.File.ReadAllText(ConfigFile, sjis), "<" & name & ">[^<]*</" & name & ">",
                                                                             If(value Is Nothing, "", "<" & name & ">" & value & "</" & name & ">")), sjis)
    End Sub

    ''' <summary>
    ''' テストの後始末：StopAll し、開いている画面と closed（閉じたが Dispose されていない
    ''' ダイアログ）を Dispose し、SpJrConfig.xml を元に戻す
    ''' </summary>
    Public Sub CleanUp(Optional ByVal closed As IEnumerable(Of Form) = Nothing)
        StopAll()
        ' The list is copied first because disposing a form removes it from OpenForms while the
        ' loop is still running.
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Concat(If(closed, New Form() {})).ToList()
            f.Dispose()
        Next
        IO.File.WriteAllBytes(ConfigFile, m_Config)
    End Sub

    ''' <summary>次のメッセージボックスの本文を texts に加え、result で答える</summary>
    Public Sub Answer(ByVal result As DialogResult, ByVal texts As List(Of String))
        ' On Mono a message box is a form of type MessageBoxForm, and its text is held in the
        ' private field msgbox_text.
        OnNext(Function(f) f.GetType().Name = "MessageBoxForm",
               Sub(f)
                   texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                   ' Setting DialogResult ends the modal loop, and that value is what
                   ' MessageBox.Show returns to the form's code.
                   f.DialogResult = result
               End Sub)
    End Sub

End Module
