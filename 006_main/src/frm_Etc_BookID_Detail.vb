Imports System.Data.SqlClient

''' <summary>
''' 1 冊の本 (蔵書番号 = Ｔ＿図書詳細.ID) のくわしい内容と、その本の各登録番号 (Ｔ＿図書) の状態を見せる。
''' 開く側は OwnerFormName を入れてから txt_BookID に ID を入れ、ShowDialog する。読み込みは txt_BookID の Set で行う。
''' </summary>
Public Class frm_Etc_BookID_Detail

    Public OwnerFormName As String          '呼び出し元のフォーム名

    ''' <summary>
    ''' Holds the ID parsed from the last value given to txt_BookID; it stays 0 until a numeric ID
    ''' is set and keeps its old value when CInt fails.
    ''' </summary>
    Private Id As Integer

    ''' <summary>
    ''' Reading returns Me.Id as text, not the assigned string; assigning runs the whole lookup, so
    ''' setting the same ID twice queries the database twice.
    ''' </summary>
    Public Property txt_BookID() As String
        Get
            Return CStr(Me.Id)
        End Get
        Set(ByVal Value As String)
            SearchBookDetail(Value)
        End Set
    End Property

    ''' <summary>
    ''' ID の本を Ｔ＿図書詳細 から、その本の登録番号を Ｔ＿図書 から読み、画面に入れる。
    ''' ID が数字でないときや本が無いときは、知らせて画面を空にしておく。
    ''' </summary>
    Private Sub SearchBookDetail(ByVal BookID As String)
        Dim Cn As New SqlConnection
        Dim Cm As New SqlCommand
        Dim Dr As SqlDataReader = Nothing
        Dim sSQL As String

        ' Clearing every field and the list first means a non-numeric ID, a missing book or a
        ' database error leaves the form blank instead of showing the previous book.
        lbl_ID.Text = ""
        lbl_Syomei.Text = ""
        lbl_SyomeiKana.Text = ""
        lbl_Tyosyamei.Text = ""
        lbl_Sousyomei.Text = ""
        lbl_Syuppan.Text = ""
        txt_Naiyou.Text = ""
        LV_Book.Items.Clear()

        Try
            ' CInt throws on text such as "abc", which lands in the Catch below; a value like
            ' "12.6" is rounded to 13.
            Me.Id = CInt(BookID)

            Cn.ConnectionString = MC.Str.GetServerConnection()
            Cm.Connection = Cn
            Cn.Open()

            '-----------------------------
            ' 書誌 (Ｔ＿図書詳細)
            '-----------------------------
            sSQL = "SELECT ID, "
            ' ISNULL turns NULL columns into empty strings so the label assignments below never
            ' receive DBNull.
            sSQL = sSQL & "ISNULL(書名,'') AS 書名, "
            sSQL = sSQL & "ISNULL(書名かな,'') AS 書名かな, "
            sSQL = sSQL & "ISNULL(著者名,'') AS 著者名, "
            sSQL = sSQL & "ISNULL(叢書名等,'') AS 叢書名等, "
            sSQL = sSQL & "ISNULL(出版社,'') AS 出版社, "
            sSQL = sSQL & "ISNULL(内容紹介,'') AS 内容紹介 "
            sSQL = sSQL & "FROM Ｔ＿図書詳細 "
            sSQL = sSQL & "WHERE ID = @ID"
            Cm.CommandText = sSQL
            Cm.Parameters.Clear()
            Cm.Parameters.Add("@ID", SqlDbType.Int).Value = Me.Id

            Dr = Cm.ExecuteReader
            If Dr.Read = False Then
                Dr.Close()
                Call MsgBox("その本は、ありません。", MsgBoxStyle.Critical, Me.Text)
                ' Exit Sub still passes through Finally, so the connection is closed on this path
                ' too.
                Exit Sub
            End If
            lbl_ID.Text = CStr(Dr.Item("ID"))
            lbl_Syomei.Text = Dr.Item("書名")
            ' かなは半角カタカナで持っているので、全角のひらがなにして見せる。
            lbl_SyomeiKana.Text = StrConv(StrConv(Dr.Item("書名かな"), VbStrConv.Wide), VbStrConv.Hiragana)
            lbl_Tyosyamei.Text = Dr.Item("著者名")
            lbl_Sousyomei.Text = Dr.Item("叢書名等")
            lbl_Syuppan.Text = Dr.Item("出版社")
            txt_Naiyou.Text = Dr.Item("内容紹介")
            Dr.Close()

            '-----------------------------
            ' その本の登録番号 (Ｔ＿図書) と貸出の状態
            '-----------------------------
            sSQL = "SELECT Ｔ＿図書.登録番号, "
            sSQL = sSQL & "ISNULL(Ｔ＿図書.請求番号,'') AS 請求番号, "
            sSQL = sSQL & "ISNULL(Ｔ＿図書.分類記号,'') AS 分類記号, "
            sSQL = sSQL & "ISNULL(Ｔ＿図書.保管場所,'') AS 保管場所, "
            sSQL = sSQL & "Ｔ＿図書.除籍フラグ, "
            sSQL = sSQL & "Ｔ＿図書.不明図書フラグ, "
            sSQL = sSQL & "Ｔ＿図書.帯出禁止フラグ, "
            ' The correlated subquery counts open loans for each registration number; any count
            ' above 0 marks that copy as on loan.
            sSQL = sSQL & "(SELECT COUNT(*) FROM Ｔ＿貸出 WHERE Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 AND Ｔ＿貸出.貸出中フラグ = 1) AS 貸出中数 "
            sSQL = sSQL & "FROM Ｔ＿図書 "
            sSQL = sSQL & "WHERE Ｔ＿図書.ID = @ID "
            sSQL = sSQL & "ORDER BY Ｔ＿図書.登録番号"
            ' The @ID parameter from the first query is kept on the reused command, so both
            ' queries look up the same ID.
            Cm.CommandText = sSQL

            Dr = Cm.ExecuteReader
            Do While Dr.Read
                ' The checks run in order and the first match wins: a copy that is withdrawn and
                ' also on loan shows 除籍, and on loan wins over the no-take-out flag.
                Dim Jyoutai As String
                ' 除籍・不明は貸出中より先に見る (その本はもう棚に無い)。
                If Dr.Item("除籍フラグ") = True Then
                    Jyoutai = "除籍"
                ElseIf Dr.Item("不明図書フラグ") = True Then
                    Jyoutai = "ゆくえふめい"
                ElseIf Dr.Item("貸出中数") > 0 Then
                    Jyoutai = "かしだしちゅう"
                ElseIf Dr.Item("帯出禁止フラグ") = True Then
                    Jyoutai = "かしだしできません"
                Else
                    Jyoutai = "かしだしできます"
                End If

                ' The registration number is zero-padded to ten digits, e.g. 123 becomes
                ' 0000000123; the five strings fill the list columns in this order.
                LV_Book.Items.Add(New System.Windows.Forms.ListViewItem(New String() _
                    {Format(Dr.Item("登録番号"), "0000000000"), _
                     Dr.Item("請求番号"), _
                     Dr.Item("分類記号"), _
                     Dr.Item("保管場所"), _
                     Jyoutai}))
            Loop

        Catch ex As Exception
            ' Any failure, a non-numeric ID included, ends here; rows already added to LV_Book
            ' stay listed.
            Call MsgBox("本のしょうさいを読めませんでした。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            ' Closing in Finally runs on every path, including the early Exit Sub and exceptions.
            If Not Dr Is Nothing Then
                Dr.Close()
            End If
            If Not Cn Is Nothing Then
                Cn.Close()
            End If
        End Try

    End Sub

    Private Sub but_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Close.Click
        Me.Close()
    End Sub

End Class
