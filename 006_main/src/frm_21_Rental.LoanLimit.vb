Option Explicit On
Imports System.Data
Imports System.Data.SqlClient
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "宣言"

#Region "メンバー変数"

#End Region

#End Region

#Region "貸出可能か判別する"
    ''' <summary>貸出可能か判別する</summary>
    Private Function SerchKasidasiSassuu(Optional ByVal bName As String = "", _
                                         Optional ByVal opCnn As SqlConnection = Nothing) As Object

        ' myReader stays Nothing until ExecuteReader succeeds. The Finally block relies on that to
        ' decide whether there is a reader to close.
        Dim myReader As SqlClient.SqlDataReader
        ' Holds the limit of the requested medium, captured while the query is built. The
        ' reader-side >= test for a named medium compares the current count against it, so the
        ' query-building Select must run before the reader block.
        Dim i_Medium2 As Int16
        Dim sqlSTR As String
        Dim i, j As Integer
        Dim sDay As String
        Dim eDay As String        '20090616
        ' Collects the @Medium0 to @MediumN parameters for the exclusion query. They are attached
        ' to the shared command only after Parameters.Clear, once the command text is final.
        Dim mediumParams As New List(Of SqlParameter)
        i = 0
        j = 0
        ' Reset on every call. It is set to 1 only when a per-medium count + 1 test refuses the
        ' loan, so a caller reading it afterwards sees the outcome of this call alone.
        fMessage = 0
        ' The guest type chooses the limit array: students and teachers use m_isMedium2, and staff
        ' use m_sMedium1. Both arrays are indexed in step with m_strMedium.
        Select Case m_strGuestType
            Case CStr(clsGuestType.Student), CStr(clsGuestType.Teacher)  '学生、教師の場合

                ' With medium checking on, a named medium in bName is counted on its own, and an
                ' empty bName counts loans of media outside the configured list. With it off,
                ' every active loan of the guest is counted.
                If m_gBaseInfo.Mediumcheck = True Then
                    If bName <> "" Then
#Region "媒体の制限が貸出数の制限のある場合"
                        ' The bound is inclusive, so m_iMediumCount is the last index. m_strMedium
                        ' and m_isMedium2 must each hold at least m_iMediumCount + 1 entries.
                        For i = 0 To m_iMediumCount
                            If m_strMedium(i) = bName Then
                                ' A limit of 0 for the matched medium means its count is
                                ' unrestricted. The query text is then produced by
                                ' m_clsResql.GetRentalFlagCountBai, and Exit Select leaves the
                                ' whole guest-type Select, skipping the query built below.
                                If m_isMedium2(i) = 0 Then

                                    '貸出数に制限がない媒体の場合
                                    Call m_clsResql.GetRentalFlagCountBai(sqlSTR, m_strGuestType, txt_GuestCode.Text, bName)
                                    Exit Select
                                Else
                                    ' Keeps this medium's limit for the reader-side comparison. A
                                    ' value outside the Int16 range would make CType throw, and
                                    ' since this runs before the Try, that exception would reach
                                    ' the caller.
                                    i_Medium2 = CType(m_isMedium2(i), Int16)
                                End If
                            End If
                        Next i
#End Region

                    End If

                    ' Reached with an empty bName, or with a named medium whose limit is nonzero;
                    ' the zero-limit case has already left the Select.
                    If bName = "" Then
#Region "媒体の制限の制限がない場合"
                        ' Looks for a configured entry whose medium name is empty. If that entry
                        ' has limit 0, the count query comes from m_clsResql.GetRentalflagCount
                        ' instead and the Select is left.
                        For i = 0 To m_iMediumCount
                            If m_strMedium(i) = bName Then
                                If m_isMedium2(i) = 0 Then
                                    bName = "" '設定が間違っていた場合（通常は起こりえない）
                                    Call m_clsResql.GetRentalflagCount(sqlSTR, m_strGuestType, txt_GuestCode.Text)
                                    Exit Select
                                End If
                            End If
                        Next i

                        ' Counts the guest's active loans (貸出中フラグ = 1). The book table is joined
                        ' so that the medium type can be filtered.
                        sqlSTR = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                        sqlSTR = sqlSTR & "FROM (Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 "
                        ' The guest type is written into the text as a literal. Within this Case
                        ' it can only equal CStr(clsGuestType.Student) or
                        ' CStr(clsGuestType.Teacher), while the guest code goes through
                        ' @GuestCode.
                        sqlSTR = sqlSTR & "WHERE (((Ｔ＿生徒.利用者)='" & m_strGuestType & "') AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "

                        ' Adds one exclusion per configured medium, so only loans of media outside
                        ' the list count toward the general limit. Example with m_iMediumCount =
                        ' 1: the text gains "AND ((Ｔ＿図書.媒体種別)<>@Medium0)AND
                        ' ((Ｔ＿図書.媒体種別)<>@Medium1)", and two parameters are collected.
                        For i = 0 To m_iMediumCount
                            sqlSTR = sqlSTR & "AND ((Ｔ＿図書.媒体種別)<>@Medium" & i & ")"
                            ' If(m_strMedium(i), "") supplies an empty string where the array
                            ' entry is Nothing, so every placeholder appended to the text has a
                            ' matching parameter value.
                            mediumParams.Add(New SqlParameter("@Medium" & i, If(m_strMedium(i), "")))
                        Next i
#End Region
                    Else
#Region "媒体の制限があり、個人を選択している場合"
                        '貸し出せる媒体か、それ以外の媒体かですでにチェックしている
                        sqlSTR = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                        ' Same join as the general count, narrowed by @MediumName to the one
                        ' medium named in bName, so only that medium's active loans are counted.
                        sqlSTR = sqlSTR & "FROM (Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 "
                        sqlSTR = sqlSTR & "WHERE (((Ｔ＿生徒.利用者)='" & m_strGuestType & "') AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "
                        sqlSTR = sqlSTR & "AND ((Ｔ＿図書.媒体種別)=@MediumName) "

#End Region
                    End If
                ElseIf m_gBaseInfo.Mediumcheck = False Then
#Region "媒体による制限がない場合"
                    ' Without medium checking the book table is not joined, and the count covers
                    ' every active loan of the guest regardless of medium.
                    sqlSTR = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                    sqlSTR = sqlSTR & "FROM Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号 "
                    sqlSTR = sqlSTR & "WHERE (((Ｔ＿生徒.利用者)='" & m_strGuestType & "') AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "
#End Region
                End If
            ' Mirrors the student and teacher branch, but reads staff limits from m_sMedium1
            ' instead of m_isMedium2.
            Case CStr(clsGuestType.Staff)    '職員の場合
                If m_gBaseInfo.Mediumcheck = True Then
                    If bName <> "" Then
#Region "媒体の制限が貸出数の制限のある場合"
                        For i = 0 To m_iMediumCount
                            If m_strMedium(i) = bName Then
                                ' A staff limit of 0 for this medium hands query building to
                                ' GetRentalFlagCountBai and stops the Select here.
                                If m_sMedium1(i) = 0 Then

                                    '貸出数に制限がない媒体の場合
                                    Call m_clsResql.GetRentalFlagCountBai(sqlSTR, m_strGuestType, txt_GuestCode.Text, bName)
                                    Exit Select
                                Else
                                    ' The staff limit for the named medium is captured for the
                                    ' later >= test, with the same Int16 conversion as in the
                                    ' student branch.
                                    i_Medium2 = CType(m_sMedium1(i), Int16)
                                End If
                            End If
                        Next i
#End Region
                    End If


                    If bName = "" Then
#Region "媒体の制限の制限がない場合"
                        ' Same empty-name lookup as above, checked against the staff limits.
                        For i = 0 To m_iMediumCount
                            If m_strMedium(i) = bName Then
                                If m_sMedium1(i) = 0 Then
                                    bName = "" '設定が間違っていた場合（通常は起こりえない）
                                    Call m_clsResql.GetRentalflagCount(sqlSTR, m_strGuestType, txt_GuestCode.Text)
                                    Exit Select
                                End If
                            End If
                        Next i

                        sqlSTR = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                        sqlSTR = sqlSTR & "FROM (Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 "
                        ' In this Case the literal guest type can only equal
                        ' CStr(clsGuestType.Staff).
                        sqlSTR = sqlSTR & "WHERE (((Ｔ＿生徒.利用者)='" & m_strGuestType & "') AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "

                        ' The exclusion list is built the same way as for students. The parameter
                        ' names @Medium0 upward match the placeholders appended to the text one
                        ' for one.
                        For i = 0 To m_iMediumCount
                            sqlSTR = sqlSTR & "AND ((Ｔ＿図書.媒体種別)<>@Medium" & i & ")"
                            mediumParams.Add(New SqlParameter("@Medium" & i, If(m_strMedium(i), "")))
                        Next i
#End Region
                    Else
#Region "媒体の制限があり、個人を選択している場合"
                        '貸し出せる媒体か、それ以外の媒体かですでにチェックしている
                        sqlSTR = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                        sqlSTR = sqlSTR & "FROM (Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号) INNER JOIN Ｔ＿図書 ON Ｔ＿貸出.登録番号 = Ｔ＿図書.登録番号 "
                        sqlSTR = sqlSTR & "WHERE (((Ｔ＿生徒.利用者)='" & m_strGuestType & "') AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "
                        ' Narrows the staff count to the medium named in bName.
                        sqlSTR = sqlSTR & "AND ((Ｔ＿図書.媒体種別)=@MediumName) "


#End Region
                    End If
                ElseIf m_gBaseInfo.Mediumcheck = False Then
#Region "媒体による制限がない場合"
                    ' Staff count over all active loans, with no medium filter.
                    sqlSTR = "SELECT Count(Ｔ＿貸出.貸出中フラグ) AS 貸出中フラグのカウント "
                    sqlSTR = sqlSTR & "FROM Ｔ＿生徒 INNER JOIN Ｔ＿貸出 ON Ｔ＿生徒.生徒番号 = Ｔ＿貸出.生徒番号 "
                    sqlSTR = sqlSTR & "WHERE (((Ｔ＿生徒.利用者)='" & m_strGuestType & "') AND ((Ｔ＿貸出.生徒番号)=@GuestCode) AND ((Ｔ＿貸出.貸出中フラグ)=1)) "
#End Region
                End If
        End Select

#Region "2009.06.15 追加"
        ' sDay and eDay become quoted SQL date literals bounding a year that runs from April 1 to
        ' March 31.
        sDay = ""

        ' For months 1 to 3 of year Y the range is Y-1/04/01 to Y/03/31. For months 4 to 12 it is
        ' Y/04/01 to Y+1/03/31.
        Select Case Month(Now)

            Case 1, 2, 3 '1月、2月、3月の場合
                ' DateAdd moves Now back one year, and Year then takes that year's number for the
                ' April start.
                sDay = "'" & CType(Year(DateAdd(DateInterval.Year, -1, Now)), String) & "/04/01'"
                eDay = "'" & CType(Year(Now), String) & "/03/31'"

            Case 4, 5, 6, 7, 8, 9, 10, 11, 12 '4月～12月の場合
                sDay = "'" & CType(Year(Now), String) & "/04/01'"
                eDay = "'" & CType(Year(Now) + 1, String) & "/03/31'"

        End Select

#End Region

        ' Every Return inside this Try still runs the Finally block, so the reader and connection
        ' are closed after the early False and after each limit decision below.
        Try
            ' Cn and SQL are form-level objects reused across calls, so the connection string and
            ' the command's connection are reassigned each time before opening.
            Cn.ConnectionString = m_Connection  'クラス変数の接続先の形式を接続先に追加
            SQL.Connection = Cn                 '作成した接続をコネクションに指定

            SQL.CommandText = sqlSTR
            ' The shared command may still carry parameters from an earlier call. Clearing first
            ' keeps the adds below from producing duplicate names.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            ' @MediumName is added on every path so the single-medium query always finds it; the
            ' other query texts leave it unreferenced. If(bName, "") turns a Nothing bName into an
            ' empty string.
            SQL.Parameters.AddWithValue("@MediumName", If(bName, ""))
            ' The list is empty unless the exclusion query was built, in which case this attaches
            ' @Medium0 onward.
            SQL.Parameters.AddRange(mediumParams.ToArray())
            ' Opened only after the command is fully prepared. Failures from here on are handled
            ' by the Catch.
            Cn.Open()
            myReader = SQL.ExecuteReader()
            ' The COUNT queries written here return a single row even when the guest holds no
            ' loans, with a count of 0. A reader with no rows makes the function answer False.
            If myReader.HasRows = False Then

                Return False                                    'データがないことを通知

            End If

            ' Moves to the single result row. The column 貸出中フラグのカウント read below is the alias given
            ' to the count in the query.
            myReader.Read()

#Region "制限数を読み込む"

            ' Branches on the same guest type and medium settings that built the query, so each
            ' limit compared here matches the count that was selected.
            Select Case m_strGuestType
                Case CStr(clsGuestType.Student), CStr(clsGuestType.Teacher)  '学生、教師の場合
                    If m_gBaseInfo.Mediumcheck = True Then
                        If bName = "" Then
#Region "媒体の制限の制限がない場合"
                            ' A general limit of 0 means unlimited, so the loan is allowed without
                            ' reading the count.
                            If m_gBaseInfo.gMaxRentalCount.MaxRental_Stu = 0 Then Return True

                            ' Example with MaxRental_Stu = 5: a count of 5 or more means the guest
                            ' already holds the maximum, and the configured flag decides the
                            ' outcome.
                            If myReader("貸出中フラグのカウント") >= m_gBaseInfo.gMaxRentalCount.MaxRental_Stu Then       '現在貸出中の総数が制限をこえていたら。。。

                                ' Three flag values are handled: allow silently, warn in yellow
                                ' and allow, or show a red message and refuse. Any other value
                                ' ends the function with its result left as Nothing, which is
                                ' neither True nor False.
                                Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Stu                      '貸出数の制限をこえていた場合の処理を選択状態で判別
                                    Case clsMaxRentalCountFlag.乗り越えてもOK
                                        Return True                            '貸出しを許可

                                    Case clsMaxRentalCountFlag.警告して乗り越える
                                        Mssage.Text = ""
                                        ' The + binds tighter than &, so the count is incremented
                                        ' before it is joined to the text. A count of 5 shows
                                        ' "6冊目", the number the new loan would be.
                                        Mssage.Text = "貸出冊数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(3)                                                                    '文字の色を黄色
                                        ' On a warning the operator continues with book entry, so
                                        ' focus moves to txt_AllCode when it is shown, otherwise
                                        ' to txt_BooksCode.
                                        If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                            txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                        Else
                                            txt_BooksCode.Focus()                                                          'フォーカス移動
                                        End If
                                        Return True           '貸出しを許可

                                    Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(2)                                                                    '文字の色を赤
                                        ' On refusal, focus returns to txt_AllCode when visible.
                                        ' Otherwise it goes to the guest code with its text
                                        ' selected, so the next code can be typed over it.
                                        If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                            txt_GuestCode.SelectAll()
                                        End If

                                        Return False                                    '貸出しを許可しない

                                    Case Else
                                        Exit Function
                                End Select
                            End If

                            ' count + 1 is the total after this loan. Example with limit 5 and
                            ' count 4: 4 + 1 = 5 is not greater than 5, so the Else branch allows
                            ' the loan.
                            If myReader("貸出中フラグのカウント") + 1 > m_gBaseInfo.gMaxRentalCount.MaxRental_Stu Then        '次に貸出しようとしている冊数が制限を超える場合。。。

                                Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Stu                      '貸出数の制限をこえていた場合の処理を選択状態で判別
                                    Case clsMaxRentalCountFlag.乗り越えてもOK
                                        Return True                            '貸出しを許可

                                    Case clsMaxRentalCountFlag.警告して乗り越える
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(3)                                                                    '文字の色を黄色
                                        If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                            txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                        Else
                                            txt_BooksCode.Focus()                                                          'フォーカス移動
                                        End If
                                        Return True           '貸出しを許可

                                    Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(2)                                                                    '文字の色を赤
                                        If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                            txt_GuestCode.SelectAll()
                                        End If

                                        Return False                                    '貸出しを許可しない

                                    Case Else
                                        Exit Function
                                End Select

                            Else                                                                        '制限をこえない場合。。。
                                ' Reached when the next loan stays within the general limit.
                                Return True                                                             '貸出しを許可

                            End If
#End Region
                        Else
#Region "媒体の制限があり、個人を選択している場合"
                            ' Finds the entry for the requested medium, and the first matching
                            ' index decides. If no entry matches, the loop ends without a Return
                            ' and the result stays Nothing.
                            For i = 0 To m_iMediumCount
                                If bName = m_strMedium(i) Then
                                    ' A limit of 0 for this medium means unlimited, so the count
                                    ' is not examined.
                                    If m_isMedium2(i) = 0 Then
                                        Return True
                                    End If
                                    '2009.08.27 対応開始
                                    If myReader("貸出中フラグのカウント") >= i_Medium2 Then
                                        ' The test above compares against i_Medium2, the limit
                                        ' captured during query building. Example with limit 3 and
                                        ' count 3: 3 >= 3, so this flag decides.
                                        Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Stu                         '貸出数の制限をこえていた場合の処理を選択状態で判別
                                            Case clsMaxRentalCountFlag.乗り越えてもOK
                                                Return True                            '貸出しを許可

                                            Case clsMaxRentalCountFlag.警告して乗り越える

                                                Mssage.Text = ""
                                                ' The medium name bName is prefixed so the operator
                                                ' sees which medium's limit was reached.
                                                Mssage.Text = bName & "貸出冊数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(3)                                                                    '文字の色を黄色
                                                If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                                    txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                                Else
                                                    txt_BooksCode.Focus()                                                          'フォーカス移動
                                                End If
                                                Return True           '貸出しを許可
                                            Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない

                                                Mssage.Text = ""
                                                Mssage.Text = bName & "貸出冊数の制限をこえています。貸し出せません。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(2)                                                                    '文字の色を赤
                                                If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                                    txt_AllCode.Focus()
                                                Else
                                                    txt_GuestCode.Focus()
                                                    txt_GuestCode.SelectAll()
                                                End If

                                                Return False                                    '貸出しを許可しない

                                            Case Else
                                                Exit Function
                                        End Select
                                    End If


                                    ' The second test uses the array value m_isMedium2(i) itself.
                                    ' Example with limit 3 and count 2: 2 + 1 = 3 is not above 3,
                                    ' so the Else allows the loan.
                                    If myReader("貸出中フラグのカウント") + 1 > m_isMedium2(i) Then        '次に貸出しようとしている冊数が制限を超える場合。。。
                                        ' This Select has no Case Else. An unrecognised flag
                                        ' leaves it without a Return, and the loop goes on to the
                                        ' next entry.
                                        Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Stu                      '貸出数の制限をこえていた場合の処理を選択状態で判別
                                            Case clsMaxRentalCountFlag.乗り越えてもOK
                                                Return True                            '貸出しを許可

                                            Case clsMaxRentalCountFlag.警告して乗り越える
                                                Mssage.Text = ""
                                                ' m_strMedium(i) equals bName here, since the entry
                                                ' was matched on it.
                                                Mssage.Text = m_strMedium(i) + "が貸出数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(3)                                                                    '文字の色を黄色
                                                If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                                    txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                                Else
                                                    txt_BooksCode.Focus()                                                          'フォーカス移動
                                                End If

                                                Return True           '貸出しを許可

                                            Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                                Mssage.Text = ""
                                                Mssage.Text = m_strMedium(i) + "が貸出冊数の制限をこえています。貸し出せません。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(2)                                                                    '文字の色を赤
                                                If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                                    txt_AllCode.Focus()
                                                Else
                                                    txt_GuestCode.Focus()
                                                    txt_GuestCode.SelectAll()
                                                End If
                                                ' Marks that this refusal came from the per-medium
                                                ' count + 1 test. The >= refusal above returns
                                                ' without setting it.
                                                fMessage = 1

                                                Return False                                    '貸出しを許可しない

                                        End Select

                                    Else                                                                        '制限をこえない場合。。。
                                        ' The loan of this medium stays within its limit.
                                        Return True                                                             '貸出しを許可

                                    End If
                                End If
                            Next i
#End Region
                        End If
                    Else
#Region "媒体による制限がない場合"
                        ' Jumps to LL0 at the end of this region, skipping the general limit check
                        ' below.
                        If m_gBaseInfo.Mediumcheck = True Then
                            GoTo LL0
                        End If
                        ' As in the medium-checked path, a general limit of 0 means unlimited.
                        If m_gBaseInfo.gMaxRentalCount.MaxRental_Stu = 0 Then Return True

                        ' Example with MaxRental_Stu = 3 and count 3: 3 + 1 = 4 > 3, so the
                        ' configured flag decides.
                        If myReader("貸出中フラグのカウント") + 1 > m_gBaseInfo.gMaxRentalCount.MaxRental_Stu Then        '次に貸出しようとしている冊数が制限を超える場合。。。

                            ' No Case Else here. An unrecognised flag leaves the Select without a
                            ' Return, and the function ends with the result Nothing.
                            Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Stu                      '貸出数の制限をこえていた場合の処理を選択状態で判別
                                Case clsMaxRentalCountFlag.乗り越えてもOK
                                    Return True                            '貸出しを許可

                                Case clsMaxRentalCountFlag.警告して乗り越える
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(3)                                                                    '文字の色を黄色
                                    If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                        txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                    Else
                                        txt_BooksCode.Focus()                                                          'フォーカス移動
                                    End If

                                    Return True           '貸出しを許可

                                Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(2)                                                                    '文字の色を赤
                                    If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                        txt_AllCode.Focus()
                                    Else
                                        txt_GuestCode.Focus()
                                        txt_GuestCode.SelectAll()
                                    End If

                                    Return False                                    '貸出しを許可しない

                            End Select

                        Else                                                                        '制限をこえない場合。。。
                            Return True                                                             '貸出しを許可

                        End If
' Target of the GoTo above. Control continues to the end of the guest-type Select.
LL0:
#End Region
                    End If

                ' The staff reading side mirrors students and teachers, using MaxRental_Sta and
                ' MaxRentalCountFlag_Sta.
                Case CStr(clsGuestType.Staff)    '職員の場合
                    If m_gBaseInfo.Mediumcheck = True Then
                        If bName = "" Then
#Region "媒体の制限の制限がない場合"
                            ' A staff general limit of 0 means unlimited.
                            If m_gBaseInfo.gMaxRentalCount.MaxRental_Sta = 0 Then Return True

                            ' Example with MaxRental_Sta = 10 and count 10: the guest is at the
                            ' limit, so the staff flag decides.
                            If myReader("貸出中フラグのカウント") >= m_gBaseInfo.gMaxRentalCount.MaxRental_Sta Then       '現在貸出中の総数が制限をこえていたら。。。

                                Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Sta                      '貸出数の制限をこえていた場合の処理を選択状態で判別
                                    Case clsMaxRentalCountFlag.乗り越えてもOK
                                        Return True                            '貸出しを許可

                                    Case clsMaxRentalCountFlag.警告して乗り越える
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(3)                                                                    '文字の色を黄色
                                        If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                            txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                        Else
                                            txt_BooksCode.Focus()                                                          'フォーカス移動
                                        End If
                                        '貸出しを許可
                                        Return True

                                    Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(2)                                                                    '文字の色を赤
                                        If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                            txt_AllCode.Focus()
                                        Else
                                            txt_GuestCode.Focus()
                                            txt_GuestCode.SelectAll()
                                        End If

                                        Return False                                    '貸出しを許可しない

                                    Case Else
                                        ' An unrecognised staff flag ends the function with the
                                        ' result Nothing.
                                        Exit Function
                                End Select
                            End If

                            ' Example with limit 10 and count 9: 9 + 1 = 10 is not above 10, so
                            ' the loan is allowed.
                            If myReader("貸出中フラグのカウント") + 1 > m_gBaseInfo.gMaxRentalCount.MaxRental_Sta Then        '次に貸出しようとしている冊数が制限を超える場合。。。

                                Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Sta                      '貸出数の制限をこえていた場合の処理を選択状態で判別
                                    Case clsMaxRentalCountFlag.乗り越えてもOK
                                        Return True                            '貸出しを許可

                                    Case clsMaxRentalCountFlag.警告して乗り越える
                                        Mssage.Text = ""
                                        Mssage.Text = "貸出冊数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                        Call Chenge_Color(3)                                                                    '文字の色を黄色
                                        If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                            txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                        Else
                                            txt_BooksCode.Focus()                                                          'フォーカス移動
                                        End If
                                        '貸出しを許可
                                        Return True

                                    Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                        Mssage.Text = ""
                                        ' Unlike most refusal messages in this method, this one
                                        ' does not include the count.
                                        Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。"
                                        Call Chenge_Color(2)                                                                    '文字の色を赤
                                        If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                            txt_AllCode.Focus()
                                        Else
                                            ' Focus goes to the guest code without selecting its
                                            ' text on this path.
                                            txt_GuestCode.Focus()
                                        End If

                                        Return False                                 '貸出しを許可しない

                                    Case Else
                                        ' Exit Select leaves only the flag Select. Execution then
                                        ' reaches the end of the function, whose result stays
                                        ' Nothing.
                                        Exit Select
                                End Select

                            Else                                                                        '制限をこえない場合。。。
                                Return True                                                             '貸出しを許可

                            End If
#End Region
                        Else
#Region "媒体の制限があり、個人を選択している場合"
                            ' Staff medium lookup uses m_sMedium1. With no matching entry the loop
                            ' ends and the result stays Nothing.
                            For i = 0 To m_iMediumCount
                                If bName = m_strMedium(i) Then
                                    ' A staff limit of 0 for this medium skips the count entirely.
                                    If m_sMedium1(i) = 0 Then
                                        '貸出数に制限がなければここでOK
                                        Return True
                                    End If
                                    '2009.08.27 対応開始
                                    If myReader("貸出中フラグのカウント") >= i_Medium2 Then
                                        ' i_Medium2 here holds the staff limit captured from
                                        ' m_sMedium1 while the query was built.
                                        Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Sta                         '貸出数の制限をこえていた場合の処理を選択状態で判別
                                            Case clsMaxRentalCountFlag.乗り越えてもOK
                                                Return True                            '貸出しを許可

                                            Case clsMaxRentalCountFlag.警告して乗り越える
                                                Mssage.Text = ""
                                                Mssage.Text = bName & "貸出冊数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(3)                                                                    '文字の色を黄色
                                                If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                                    txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                                Else
                                                    txt_BooksCode.Focus()                                                          'フォーカス移動
                                                End If
                                                Return True           '貸出しを許可
                                            Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                                Mssage.Text = ""
                                                Mssage.Text = bName & "貸出冊数の制限をこえています。貸し出せません。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(2)                                                                    '文字の色を赤
                                                If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                                    txt_AllCode.Focus()
                                                Else
                                                    txt_GuestCode.Focus()
                                                    txt_GuestCode.SelectAll()
                                                End If

                                                Return False                                    '貸出しを許可しない

                                            Case Else
                                                Exit Function
                                        End Select
                                    End If

                                    ' Example with m_sMedium1(i) = 2 and count 2: 2 + 1 = 3 > 2,
                                    ' so the staff flag decides.
                                    If myReader("貸出中フラグのカウント") + 1 > m_sMedium1(i) Then        '次に貸出しようとしている冊数が制限を超える場合。。。
                                        ' Without a Case Else, an unrecognised flag falls out of
                                        ' this Select and the loop moves to the next entry.
                                        Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Sta                      '貸出数の制限をこえていた場合の処理を選択状態で判別
                                            Case clsMaxRentalCountFlag.乗り越えてもOK
                                                Return True                            '貸出しを許可

                                            Case clsMaxRentalCountFlag.警告して乗り越える
                                                Mssage.Text = ""
                                                Mssage.Text = m_strMedium(i) + "が貸出数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(3)                                                                    '文字の色を黄色
                                                If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                                    txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                                Else
                                                    txt_BooksCode.Focus()                                                          'フォーカス移動
                                                End If

                                                Return True           '貸出しを許可

                                            Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                                Mssage.Text = ""
                                                Mssage.Text = m_strMedium(i) + "が貸出冊数の制限をこえています。貸し出せません。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                                Call Chenge_Color(2)                                                                    '文字の色を赤
                                                If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                                    txt_AllCode.Focus()
                                                Else
                                                    txt_GuestCode.Focus()
                                                    txt_GuestCode.SelectAll()
                                                End If
                                                ' Same marker as in the student branch, so callers
                                                ' can tell a per-medium count + 1 refusal for staff
                                                ' too.
                                                fMessage = 1

                                                Return False                                    '貸出しを許可しない

                                        End Select

                                    Else                                                                        '制限をこえない場合。。。
                                        Return True                                                             '貸出しを許可

                                    End If
                                End If
                            Next i
#End Region
                        End If
                    ElseIf m_gBaseInfo.Mediumcheck = False Then
#Region "媒体による制限がない場合"
                        ' A staff general limit of 0 means unlimited on the unchecked-medium path.
                        If m_gBaseInfo.gMaxRentalCount.MaxRental_Sta = 0 Then Return True

                        ' Example with MaxRental_Sta = 4 and count 4: 4 + 1 = 5 > 4, so the staff
                        ' flag decides.
                        If myReader("貸出中フラグのカウント") + 1 > m_gBaseInfo.gMaxRentalCount.MaxRental_Sta Then        '次に貸出しようとしている冊数が制限を超える場合。。。

                            Select Case m_gBaseInfo.gMaxRentalCountFlag.MaxRentalCountFlag_Sta                      '貸出数の制限をこえていた場合の処理を選択状態で判別
                                Case clsMaxRentalCountFlag.乗り越えてもOK
                                    Return True                            '貸出しを許可

                                Case clsMaxRentalCountFlag.警告して乗り越える
                                    Mssage.Text = ""
                                    Mssage.Text = "貸出冊数の制限をこえています。" & myReader("貸出中フラグのカウント") + 1 & "冊目"
                                    Call Chenge_Color(3)                                                                    '文字の色を黄色
                                    If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                        txt_AllCode.Focus()                                                                 '親テキストボックスにフォーカスを移す
                                    Else
                                        txt_BooksCode.Focus()                                                          'フォーカス移動
                                    End If

                                    Return True           '貸出しを許可

                                Case clsMaxRentalCountFlag.制限を越えて貸し出し出来ない
                                    Mssage.Text = ""
                                    ' This refusal text also omits the count.
                                    Mssage.Text = "貸出冊数の制限をこえています。貸し出せません。"
                                    Call Chenge_Color(2)                                                                    '文字の色を赤
                                    If txt_AllCode.Visible = True Then                                                      'txt_AllCodeの可視状態で判別
                                        txt_AllCode.Focus()
                                    Else
                                        txt_GuestCode.Focus()
                                    End If

                                    Return False                                 '貸出しを許可しない

                                Case Else
                                    ' Leaves the flag Select only. The function then ends with its
                                    ' result Nothing.
                                    Exit Select
                            End Select

                        Else                                                                        '制限をこえない場合。。。
                            ' The next staff loan stays within the general limit.
                            Return True                                                             '貸出しを許可

                        End If
#End Region
                    End If
            End Select


#End Region

        Catch ex As Exception
            ' Any exception from opening, executing or comparing the count is shown with the
            ' method name appended, and the loan is reported as not allowed.
            MessageBox.Show(ex.ToString() + " :SerchKasidasiSassuu")
            Return False
        Finally
            ' The reader is checked for Nothing because an exception may occur before
            ' ExecuteReader assigns it.
            If Not myReader Is Nothing Then
                myReader.Close()
            End If
            ' Only an open connection is closed. Closing it lets the next call reassign
            ' ConnectionString, which SqlConnection refuses while open.
            If Cn.State = ConnectionState.Open Then
                Cn.Close() '切断
            End If

        End Try


    End Function
#End Region

End Class
