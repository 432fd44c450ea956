' Looks up the current book or student number stored against an "other" number, and counts how
' many books or students carry such a number, using SQL Server through one connection and one
' command held by the instance. Conn must run first: it stores the connection string and builds
' the shared SqlConnection and SqlCommand that every query method reuses. Each query method sets
' the command text, opens the connection, reads one value, and closes the reader and connection in
' its Finally block. Because the connection is closed at the end of each call, calls can follow
' one another on the same instance.
Imports System.Data.SqlClient

Public Class ClsSerchCute
    ''' <summary>
    ''' Connection string kept by Conn; the count methods assign it to Cn again before opening.
    ''' </summary>
    Private m_Connection As String
    Private Cn As SqlConnection = Nothing
    Private SQL As SqlCommand = Nothing
    Private dr As SqlDataReader
    Private m_Strubg As String
    '-----------------------------------------------------------------------------------------------------------------------
    '「T＿図書」テーブルの「その他登録番号1」フィールドを変換して新しい「登録番号」に変換した値を返す
    '
    '引数：INStrNo(型：String) 「その他登録番号1」に登録されている値
    '
    '戻値：(型：String) 「登録番号」フィールドの値
    '-----------------------------------------------------------------------------------------------------------------
    Public Function SerchBookNo(ByVal INStrNo As String) As String
        Dim Sq_SERCH As String
        Sq_SERCH = "SELECT 登録番号 "
        Sq_SERCH = Sq_SERCH & "FROM T＿図書 "
        Sq_SERCH = Sq_SERCH & "WHERE その他登録番号1=@No"
        Try

            SQL.CommandText = Sq_SERCH
            SQL.Parameters.Clear()
            ' The lookup value goes in as the @No parameter rather than being spliced into the
            ' SQL. Parameters are cleared first because the command is shared between calls, and a
            ' Nothing argument is sent as an empty string.
            SQL.Parameters.AddWithValue("@No", If(INStrNo, ""))
            Cn.Open()

            dr = SQL.ExecuteReader
            ' When no row matches, the result is an empty string. The Finally block still runs
            ' after Exit Function and closes the reader and connection a second time.
            If dr.HasRows = False Then
                If dr Is Nothing = False Then
                    dr.Close()
                End If
                If Cn Is Nothing = False Then
                    Cn.Close()
                End If
                SerchBookNo = ""
                Exit Function
            End If
            dr.Read()
            ' Only the first matching row is read; if several books share the same other number,
            ' the rest are ignored.
            SerchBookNo = dr("登録番号")

        Catch excpt As Exception
            ' On any failure the message is shown to the user and the function returns Nothing,
            ' the default for String.
            MsgBox(excpt.Message)
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn Is Nothing = False Then
                Cn.Close()
            End If
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn Is Nothing = False Then
                Cn.Close()
            End If
        End Try
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    '「T＿生徒」テーブルの「その他生徒番号1」フィールドを変換して新しい「生徒番号」に変換した値を返す
    '
    '引数：INStrNo(型：String) 「その他生徒番号1」に登録されている値
    '
    '戻値：(型：String) 「生徒番号」フィールドの値
    '-----------------------------------------------------------------------------------------------------------------
    Public Function SerchGuestNo(ByVal INStrNo As String) As String
        Dim Sq_SERCH As String
        ' This local reader hides the shared dr field, so this method leaves the field untouched.
        Dim dr As SqlDataReader
        Sq_SERCH = "SELECT 生徒番号 "
        Sq_SERCH = Sq_SERCH & "FROM T＿生徒 "
        Sq_SERCH = Sq_SERCH & "WHERE その他生徒番号1=@No"
        Try

            SQL.CommandText = Sq_SERCH
            SQL.Parameters.Clear()
            SQL.Parameters.AddWithValue("@No", If(INStrNo, ""))
            Cn.Open()

            dr = SQL.ExecuteReader
            If dr.HasRows = False Then
                If dr Is Nothing = False Then
                    dr.Close()
                End If
                If Cn Is Nothing = False Then
                    Cn.Close()
                End If
                SerchGuestNo = ""
                Exit Function
            End If
            dr.Read()
            SerchGuestNo = dr("生徒番号")

        Catch excpt As Exception
            MsgBox(excpt.Message)
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn Is Nothing = False Then
                Cn.Close()
            End If
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn Is Nothing = False Then
                Cn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Must be called before any lookup or count, since those use Cn and SQL created here; calling
    ''' it again replaces both with new objects.
    ''' </summary>
    Public Sub Conn(ByVal Instr As String)
        m_Connection = Instr

        Cn = New SqlConnection
        SQL = New SqlCommand

        Cn.ConnectionString = m_Connection
        SQL.Connection = Cn
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    '"T＿図書"のその他登録番号カウントする
    '戻り値 (型：Long)  登録している冊数
    '-----------------------------------------------------------------------------------------------------------------
    Public Function GetRecCount_OthersBooksNo() As Long
        Dim Sq_SERCH As String
        ' COUNT of a column counts only rows where that column is not NULL, so books without an
        ' other number are left out; for example, 10 books with 7 filled in gives 7.
        Sq_SERCH = "SELECT COUNT(その他登録番号1) AS レコードカウント "
        Sq_SERCH = Sq_SERCH & "FROM T＿図書"

        Try
            Cn.ConnectionString = m_Connection
            Cn.Open()

            SQL.Connection = Cn
            SQL.CommandText = Sq_SERCH

            dr = SQL.ExecuteReader

            If dr.HasRows = False Then
                If dr Is Nothing = False Then
                    dr.Close()
                End If
                If Cn Is Nothing = False Then
                    Cn.Close()
                End If
                GetRecCount_OthersBooksNo = ""
                Exit Function
            End If
            dr.Read()

            GetRecCount_OthersBooksNo = dr("レコードカウント")

        Catch ex As Exception
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn Is Nothing = False Then
                Cn.Close()
            End If
            ' Exceptions are dropped without a message here, unlike in the lookups, and the result
            ' is 0, the Long default.
            Exit Function
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn Is Nothing = False Then
                Cn.Close()
            End If
        End Try
    End Function
    '-----------------------------------------------------------------------------------------------------------------
    '"T＿生徒"のその他生徒番号カウントする
    '戻り値 (型：Long) 
    '-----------------------------------------------------------------------------------------------------------------
    Public Function GetRecCount_OthersGestsNo() As Long
        Dim Sq_SERCH As String
        Sq_SERCH = "SELECT COUNT(その他生徒番号1) AS レコードカウント "
        Sq_SERCH = Sq_SERCH & "FROM T＿生徒"

        Try
            Cn.ConnectionString = m_Connection
            Cn.Open()

            SQL.Connection = Cn
            SQL.CommandText = Sq_SERCH

            dr = SQL.ExecuteReader

            ' A COUNT without GROUP BY yields exactly one row, so this method reads it without
            ' checking HasRows.
            dr.Read()
            GetRecCount_OthersGestsNo = dr("レコードカウント")


        Catch ex As Exception
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn Is Nothing = False Then
                Cn.Close()
            End If
            ' Any failure yields 0 with no message, so 0 can mean either that no students have an
            ' other number or that the query failed.
            GetRecCount_OthersGestsNo = 0
            Exit Function
        Finally
            If dr Is Nothing = False Then
                dr.Close()
            End If
            If Cn Is Nothing = False Then
                Cn.Close()
            End If
        End Try
    End Function
End Class
