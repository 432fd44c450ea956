Option Explicit On

''' <summary>
''' セルの文字の配置(TextAlign)を見出しの配置(Alignment)と別に決められるテキスト列
''' </summary>
''' <remarks></remarks>
Public Class DataGridTextAlignColumn
    Inherits DataGridTextBoxColumn

    ''' <summary>
    ''' Left by default, whatever the header's Alignment is set to.
    ''' </summary>
    Private m_TextAlign As HorizontalAlignment = HorizontalAlignment.Left

    ''' <summary>セルの文字の配置(編集中のテキストボックスも同じ)</summary>
    Public Property TextAlign() As HorizontalAlignment
        Get
            Return m_TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            m_TextAlign = Value
            Me.TextBox.TextAlign = Value
            ' Invalidate makes cells already drawn repaint with the new alignment.
            Invalidate()
        End Set
    End Property

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, ByVal bounds As Rectangle, ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal backBrush As Brush, ByVal foreBrush As Brush, ByVal alignToRight As Boolean)
        Dim strText As String
        Dim objValue As Object = GetColumnValueAtRow(source, rowNum)

        ' Null and DBNull show NullText. Format applies only to IFormattable values, so an Int64
        ' 1234 with Format "N0" shows as "1,234".
        If objValue Is Nothing OrElse IsDBNull(objValue) Then
            strText = Me.NullText
        ElseIf Me.Format <> "" AndAlso TypeOf objValue Is IFormattable Then
            strText = CType(objValue, IFormattable).ToString(Me.Format, Me.FormatInfo)
        Else
            strText = objValue.ToString()
        End If

        g.FillRectangle(backBrush, bounds)
        Dim sf As New StringFormat
        ' NoWrap keeps long titles on one line, clipped at the cell edge rather than wrapped into
        ' the row below.
        sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap
        sf.LineAlignment = StringAlignment.Center
        Select Case m_TextAlign
            Case HorizontalAlignment.Center
                sf.Alignment = StringAlignment.Center
            Case HorizontalAlignment.Right
                ' Right maps to Far, which with DirectionRightToLeft set below lands on the left
                ' edge instead.
                sf.Alignment = StringAlignment.Far
            Case Else
                sf.Alignment = StringAlignment.Near
        End Select
        If alignToRight Then
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.DirectionRightToLeft
        End If
        ' The text rectangle is inset two pixels on each side, hence width minus four.
        Dim rc As New RectangleF(bounds.X + 2, bounds.Y, bounds.Width - 4, bounds.Height)
        ' Text is drawn in the grid's font, not the edit text box's font.
        g.DrawString(strText, Me.DataGridTableStyle.DataGrid.Font, foreBrush, rc, sf)
        sf.Dispose()
    End Sub

End Class
