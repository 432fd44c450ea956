'*********************************************************************************************
'* stubs/DirectoryServices: System.DirectoryServices.DirectoryEntry の WinNT: プロバイダ
'* （Windows の ADSI）の代わり。Mono の DirectoryEntry は LDAP しか扱えず、"WinNT:" では
'* 例外になる。005 prjSPJrConfig の「検索」（GetDomain / GetPCName）が使うメンバーだけを持つ。
'* このコンピュータから見えるネットワークは、自分のドメイン（ワークグループ）と自分自身だけ。
'*   "WinNT:"               → ドメインの一覧（Environment.UserDomainName）
'*   "WinNT://ドメイン"       → そのドメインのコンピュータ（Environment.MachineName）
'*********************************************************************************************
Namespace System.DirectoryServices

    Public Class DirectoryEntry
        Inherits System.ComponentModel.Component

        Private Const WINNT As String = "WinNT:"
        Private ReadOnly m_Path As String

        Public Sub New(ByVal path As String)
            m_Path = path
        End Sub

        ''' <summary>子の一覧：名前空間ならドメイン、ドメインならコンピュータ</summary>
        Public ReadOnly Property Children() As IEnumerable(Of DirectoryEntry)
            Get
                ' Children builds a plain list here, unlike the real DirectoryEntries collection,
                ' which also offers Find and SchemaFilter, so code calling those members will not
                ' compile against this stub.
                Dim lst As New List(Of DirectoryEntry)
                Select Case SchemaClassName
                    Case "Namespace"
                        lst.Add(New DirectoryEntry(WINNT & "//" & Environment.UserDomainName))
                    Case "Domain"
                        If String.Equals(Name, Environment.UserDomainName, StringComparison.OrdinalIgnoreCase) Then
                            lst.Add(New DirectoryEntry(m_Path & "/" & Environment.MachineName))
                        End If
                End Select
                Return lst
            End Get
        End Property

        ''' <summary>パスの最後の部分（ドメイン名・コンピュータ名）</summary>
        Public ReadOnly Property Name() As String
            Get
                Return Parts(Parts.Length - 1)
            End Get
        End Property

        ''' <summary>"WinNT:" は Namespace、"WinNT://a" は Domain、"WinNT://a/b" は Computer</summary>
        Public ReadOnly Property SchemaClassName() As String
            Get
                If Not m_Path.StartsWith(WINNT, StringComparison.OrdinalIgnoreCase) Then Return ""
                Select Case Parts.Length
                    Case 0
                        Return "Namespace"
                    Case 1
                        Return "Domain"
                    Case 2
                        Return "Computer"
                    Case Else
                        Return ""
                End Select
            End Get
        End Property

        Private ReadOnly Property Parts() As String()
            Get
                Return m_Path.Substring(WINNT.Length).Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
            End Get
        End Property

    End Class

End Namespace
