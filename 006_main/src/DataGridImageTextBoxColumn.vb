Option Explicit On

''' <summary>
''' セルの値(画像ファイルのパス)の画像を表示する列
''' </summary>
''' <remarks>画像は Alignment の位置に置き、セルより大きいときは縮める。ファイルがなければ何も描かない。</remarks>
Public Class DataGridImageTextBoxColumn
    Inherits DataGridTextBoxColumn

    '読み込んだ画像(パスごと)
    Private m_Images As New Dictionary(Of String, Image)(StringComparer.OrdinalIgnoreCase)

    Public Sub New()
        MyBase.New()
        ' The grid never treats these cells as editable; Edit below also hides the edit box if an
        ' edit is started anyway.
        Me.ReadOnly = True
    End Sub

    ''' <summary>
    ''' Images are cached per path, ignoring case. A missing or unreadable file is cached as Nothing
    ''' too, so it is not looked up again while this column lives.
    ''' </summary>
    Private Function GetImage(ByVal strPath As String) As Image
        Dim img As Image = Nothing
        ' An empty path returns Nothing without touching the cache.
        If strPath = "" Then
            Return Nothing
        End If
        ' A hit returns the cached entry, even when that entry is Nothing from an earlier failed
        ' load.
        If m_Images.TryGetValue(strPath, img) Then
            Return img
        End If
        If IO.File.Exists(strPath) Then
            Try
                'ファイルを開いたままにしないよう、コピーして持つ
                Using fs As New IO.FileStream(strPath, IO.FileMode.Open, IO.FileAccess.Read)
                    Using wk As Image = Image.FromStream(fs)
                        img = New Bitmap(wk)
                    End Using
                End Using
            Catch ex As Exception
                img = Nothing
            End Try
        End If
        ' Storing Nothing here means a file added after the first miss will not appear until a new
        ' column is built.
        m_Images(strPath) = img
        Return img
    End Function

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim objValue As Object = GetColumnValueAtRow(source, rowNum)
        Dim img As Image = Nothing

        ' The background is filled before the image checks, so a cell with no image still clears
        ' what was drawn there before.
        g.FillRectangle(backBrush, bounds)
        If objValue IsNot Nothing AndAlso Not IsDBNull(objValue) Then
            img = GetImage(objValue.ToString())
        End If
        If img Is Nothing Then
            Exit Sub
        End If

        Dim w As Integer = img.Width
        Dim h As Integer = img.Height
        ' Images only shrink, never grow, and keep a one-pixel margin on each side. For a 90x30
        ' cell and a 64x64 image, dRate = Min(88/64, 28/64) = 0.4375, so w = h = 28.
        If w > bounds.Width - 2 OrElse h > bounds.Height - 2 Then
            Dim dRate As Double = Math.Min((bounds.Width - 2) / w, (bounds.Height - 2) / h)
            ' Max(1, ...) keeps a very thin image at least one pixel wide or tall.
            w = Math.Max(1, CInt(w * dRate))
            h = Math.Max(1, CInt(h * dRate))
        End If
        Dim x As Integer
        Select Case Me.Alignment
            Case HorizontalAlignment.Center
                ' With bounds.X 0, width 90 and w 28, x = 0 + 62 \ 2 = 31.
                x = bounds.X + (bounds.Width - w) \ 2
            Case HorizontalAlignment.Right
                x = bounds.Right - w - 1
            Case Else
                x = bounds.X + 1
        End Select
        ' The image is centred vertically whatever the Alignment. A 28-pixel image in a 30-pixel
        ' row starts one pixel below bounds.Y.
        g.DrawImage(img, x, bounds.Y + (bounds.Height - h) \ 2, w, h)
    End Sub

    '画像の列は編集しない
    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal displayText As String, ByVal cellIsVisible As Boolean)
        ' The value is a file path, so no text box is shown for it.
        Me.HideEditBox()
    End Sub

End Class
