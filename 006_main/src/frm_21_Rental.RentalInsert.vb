' Records a book loan for a guest as one row in the table Ｔ＿貸出 and checks existing rows for the
' same book and guest pair. Rental_Insert picks a term and a range from whichever of four
' configured periods contains today. It then inserts the row and updates the on-screen labels, the
' history grid and today's counts, and keeps the m_strBefore* fields for later use. SerachDoitu
' turns earlier rows for the pair into a True or False answer. Both share the SQL command and the
' Cn connection. Each opens Cn only when it is closed, clears the parameters and closes Cn in
' Finally. Errors are appended to SPJr_ERR.txt beside the executable.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Partial Public Class frm_21_Rental
    Inherits System.Windows.Forms.Form

#Region "変数定義"
#End Region
#Region "貸出"
    Private Function Rental_Insert(ByRef dtSet As DataSet, ByRef oDa As SqlDataAdapter, ByRef thrdelYoyaku As System.Threading.Thread)
        Dim StartTime As Int32 = Environment.TickCount
        ' The time string has hour, minute and milliseconds but no seconds, and no padding. For
        ' example, 09:05 with 7 ms gives "9:5:7", which later goes into @Time.
        m_strBeforeTime = Now.Hour & ":" & Now.Minute & ":" & Now.Millisecond
        Yoyaku_Before.Yoyaku_Date = DateValue("1900/01/01")
        Dim strSQL As String
        Dim strTerm As String
        Dim strRange As String
        strSQL = "INSERT INTO Ｔ＿貸出 ( 登録番号, 生徒番号,学科,学年,クラス,貸出中フラグ, 貸出年月日,返却予定日,年,月,日,学期,期間範囲,時間) "
        strSQL = strSQL & "VALUES("
        strSQL = strSQL & "@BooksCode,"
        strSQL = strSQL & "@GuestCode,"
        strSQL = strSQL & "@Gakka,"
        ' This test must match the one before @Gakunen is added. An empty grade writes a literal 0
        ' and adds no @Gakunen parameter, so the command never names a parameter it lacks.
        If m_strBeforeGakunen = "" Then
            strSQL = strSQL & "0,"
        Else
            strSQL = strSQL & "@Gakunen,"
        End If
        strSQL = strSQL & "@Class,"
        ' Every inserted row gets the literal 1 for 貸出中フラグ.
        strSQL = strSQL & "1, "
        strSQL = strSQL & "@RentalDate,"
        strSQL = strSQL & "@ReturnDate, "
        ' Year, month and day are put into the SQL as numbers taken from the clock when the string
        ' is built, not as parameters. For example, the 5th of March gives month 3 and day 5.
        strSQL = strSQL & CStr(DatePart("yyyy", Now(), vbSunday, vbFirstJan1)) & ","
        strSQL = strSQL & CStr(DatePart("m", Now(), vbSunday, vbFirstJan1)) & ","
        strSQL = strSQL & CStr(DatePart("d", Now(), vbSunday, vbFirstJan1)) & ","
        '現在の学期をセットする 09-02-05
        If CStr(m_gBaseInfo.gTotal1.Total1Start) = "1900/01/01" Then
            strTerm = m_gBaseInfo.gTotal1.Total1Title
            strRange = "0_" & CStr(Month(Now))
        ElseIf (Format$(m_gBaseInfo.gTotal1.Total1Start, "yyyy/MM/dd") <= Format$(Now, "yyyy/MM/dd")) And (Format$(Now, "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal1.Total1End, "yyyy/MM/dd")) Then
            strTerm = m_gBaseInfo.gTotal1.Total1Title
            strRange = m_gBaseInfo.gTotal1.Total1Title.Substring(0, 1) & "_" & CStr(Month(Now))
        ElseIf (Format$(m_gBaseInfo.gTotal2.Total2Start, "yyyy/MM/dd") <= Format(Now, "yyyy/MM/dd")) And (Format(Now, "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal2.Total2End, "yyyy/MM/dd")) Then
            strTerm = m_gBaseInfo.gTotal2.Total2Title
            strRange = m_gBaseInfo.gTotal2.Total2Title.Substring(0, 1) & "_" & CStr(Month(Now))
        ElseIf (Format$(m_gBaseInfo.gTotal3.Total3Start, "yyyy/MM/dd") <= Format(Now, "yyyy/MM/dd")) And (Format(Now, "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal3.Total3End, "yyyy/MM/dd")) Then
            strTerm = m_gBaseInfo.gTotal3.Total3Title
            strRange = m_gBaseInfo.gTotal3.Total3Title.Substring(0, 1) & "_" & CStr(Month(Now))
        ElseIf (Format$(m_gBaseInfo.gTotal4.Total4Start, "yyyy/MM/dd") <= Format(Now, "yyyy/MM/dd")) And (Format(Now, "yyyy/MM/dd") <= Format(m_gBaseInfo.gTotal4.Total4End, "yyyy/MM/dd")) Then
            strTerm = m_gBaseInfo.gTotal4.Total4Title
            strRange = m_gBaseInfo.gTotal4.Total4Title.Substring(0, 1) & "_" & CStr(Month(Now))
        Else     ' 2011-01-12
            ' If no period contains today, nothing is inserted and the method ends before the Try.
            MessageBox.Show("基本ソフトの「クラス別月別集計」の範囲を確認してください。", "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            lbl_siryoumei.Text = ""
            Exit Function
        End If
        strSQL = strSQL & "@Term,@Range,@Time)"
        Try
            SQL.CommandText = strSQL
            ' The command is shared with SerachDoitu, so old parameters are cleared before new
            ' ones are added.
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", txt_BooksCode.Text)
            SQL.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            ' If(x, "") puts an empty string in place of Nothing, so each parameter gets a value.
            SQL.Parameters.AddWithValue("@Gakka", If(m_strBeforeGakka, ""))
            If m_strBeforeGakunen <> "" Then
                SQL.Parameters.AddWithValue("@Gakunen", m_strBeforeGakunen)
            End If
            SQL.Parameters.AddWithValue("@Class", If(m_strBeforeClass, ""))
            SQL.Parameters.AddWithValue("@RentalDate", If(Nitiji_K, ""))
            SQL.Parameters.AddWithValue("@ReturnDate", If(Nitiji_H, ""))
            SQL.Parameters.AddWithValue("@Term", If(strTerm, ""))
            SQL.Parameters.AddWithValue("@Range", If(strRange, ""))
            SQL.Parameters.AddWithValue("@Time", If(m_strBeforeTime, ""))
            ' The connection string and the command's connection are only set when Cn is closed.
            ' An open Cn is reused as it is.
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            'SQLの実行
            SQL.ExecuteNonQuery()
            Cn.Close()

            If Flg_Cancel = 1 Then   '10-03-16
                btu_Torikesi.Enabled = True
            End If

            ' With Information_Protect on, the name and the title are masked on screen, and
            ' m_strBeforeSimei keeps the mask rather than the real name.
            If m_gBaseInfo.Information_Protect = True Then
                Label1.Text = "********"
                lbl_siryoumei.Text = "****************"
                m_strBeforeSimei = "********"
            Else
                Label1.Text = txt_Simei.Text
                lbl_siryoumei.Text = lbl_BookName.Text
                m_strBeforeSimei = Label1.Text
            End If

            Label2.Text = "さんが"
            lbl_action.Text = m_LOCAL_MSG(13)
            m_strBeforeGuest = txt_GuestCode.Text
            ' The history grid is emptied only while txt_AllCode is hidden.
            If Not txt_AllCode.Visible = True Then
                m_tblRental.Rows.Clear()
                dgHistory.DataSource = m_tblRental
            End If
            ' The book code is cleared for the next entry, while the guest code is kept in
            ' m_strBeforeGuest.
            txt_BooksCode.Text = ""
            ' CDbl throws on a non-numeric guest code. By then the row is already inserted, and
            ' the Catch below logs and reports the error, then ends the method.
            delRiyousya = CDbl(m_strBeforeGuest)
            delId = Id
            StartTime = Environment.TickCount
            m_strBeforeSyoribi = Nitiji_K
            m_strBeforeSyori = lbl_Proc.Text
            StartTime = Environment.TickCount
            ' The counts are read again after the insert and shown with thousands separators, so
            ' 1234 shows as "1,234".
            txt_Rental.Text = Format$(m_clsResql.getRentalDataCount_Today(m_Connection, Nothing), "#,##0")   '14-07-02
            txt_Return.Text = Format$(getReturnDataCount(Nothing), "#,##0")
        Catch E As Exception
            If Cn.State = ConnectionState.Open Then Cn.Close()
            Dim strErrorLog As String
            ' Each log entry is two line breaks, a timestamp, the exception text and the method
            ' name. It is appended in the system default encoding.
            strErrorLog = vbCrLf & vbCrLf & Now() & ":" & E.ToString & " :" & "Rental_Insert"
            Dim sw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(strErrorLog)
            sw.Close()
            MessageBox.Show(E.Message, "貸出返却エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Finally also runs after the Catch, so every path that enters the Try leaves with no
            ' parameters and a closed connection.
            SQL.Parameters.Clear()
            If Cn.State = ConnectionState.Open Then Cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Returns True at once for an empty book code, without a query. Otherwise the answer comes
    ''' from the first row that is either still on loan or both lent and returned today.
    ''' </summary>
    Private Function SerachDoitu()
        If txt_BooksCode.Text = "" Then   '99-99-99
            Return True
        End If

        Dim strSQL As String
        strSQL = "Select Ｔ＿貸出.返却年月日,Ｔ＿貸出.貸出年月日 "
        strSQL = strSQL & "FROM Ｔ＿貸出 "
        strSQL = strSQL & "WHERE Ｔ＿貸出.登録番号 ="
        strSQL = strSQL & "@BooksCode "
        strSQL = strSQL & "And Ｔ＿貸出.生徒番号 ="
        strSQL = strSQL & "@GuestCode "
        Dim wkDataReader As SqlDataReader
        Try
            SQL.CommandText = strSQL
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@BooksCode", txt_BooksCode.Text)
            SQL.Parameters.AddWithValue("@GuestCode", txt_GuestCode.Text)
            If Cn.State = ConnectionState.Closed Then
                Cn.ConnectionString = m_Connection
                SQL.Connection = Cn
                Cn.Open()
            End If
            'SQLの実行
            wkDataReader = SQL.ExecuteReader

            ' No earlier row for this book and guest gives False.
            If Not wkDataReader.HasRows Then
                Return False
            End If
            Do While (wkDataReader.Read)
                ' For a row with no return date, the answer is the ReturntoRental setting itself.
                If wkDataReader("返却年月日") Is DBNull.Value Then
                    If m_gBaseInfo.ReturntoRental Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    ' For a nonzero guest whose row was lent and returned today, the answer is the
                    ' opposite of ReturntoRental. Rows that match neither case are skipped, and
                    ' the loop goes on.
                    If CDbl(txt_GuestCode.Text) <> 0 AndAlso ((Format$(Now, "yyyy/MM/dd") = Format(wkDataReader("返却年月日"), "yyyy/MM/dd")) And (Format$(Now, "yyyy/MM/dd") = Format(wkDataReader("貸出年月日"), "yyyy/MM/dd"))) Then 'Ver0.0.1　追加
                        If Not m_gBaseInfo.ReturntoRental Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                End If
            Loop
        Catch E As Exception
            Dim strErrorLog As String      '11-02-16
            strErrorLog = vbCrLf & vbCrLf & Now() & ":" & E.ToString & " :" & "SerachDoitu"
            Dim sw As New System.IO.StreamWriter(Application.StartupPath & "\SPJr_ERR.txt", True, System.Text.Encoding.Default)
            sw.Write(strErrorLog)
            sw.Close()
            If wkDataReader IsNot Nothing Then wkDataReader.Close()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
            ' Any exception, including CDbl on a non-numeric guest code, is logged and answered
            ' with False.
            Return False
        Finally
            ' A Return inside the Try still runs Finally, so the reader is closed before Cn on
            ' every path after ExecuteReader.
            If wkDataReader IsNot Nothing Then wkDataReader.Close()
            SQL.Parameters.Clear()
            If Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try
    End Function

#End Region

End Class
