''' <summary>
''' Extends DataGridView so Delete and Backspace clear the current cell and, when PasteMode is あり,
''' Ctrl+V pastes tab-separated clipboard text into a block of cells starting at the current cell.
''' ProcessCmdKey sends Ctrl+V on the focused grid to the KeyDown handler. Each cell written there
''' goes through the base OnCellEndEdit, so existing end-of-edit handlers run.
''' </summary>
Public Class DataGridViewPlus
    Inherits DataGridView


    Public Enum PasteModes
        なし = 0
        あり = 1
    End Enum
    Private m_PasteMode As PasteModes = PasteModes.なし

    <System.ComponentModel.Description("DataGridViewへ複数セルPaste(CTRL+V)可能かどうかを指定します。使用する場合は、エラーや桁数のチェックが行えませんので注意して使用して下さい。")> _
    Public Property PasteMode As PasteModes
        Get
            PasteMode = m_PasteMode
        End Get
        Set(ByVal value As PasteModes)
            m_PasteMode = value
        End Set
    End Property

    ''' <summary>
    ''' Mono starts an edit on the V of Ctrl+V before KeyDown sees the key, so Ctrl+V on the grid
    ''' itself is handed to KeyDown here.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Applies only when the grid itself has focus; otherwise the key goes to the base
        ' handling. Returning True stops any further processing of the key.
        If keyData = (Keys.Control Or Keys.V) AndAlso Me.Focused Then
            OnKeyDown(New KeyEventArgs(keyData))
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub DataGridViewPlus_KeyDown(ByVal sender As Object, _
            ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim senderGrid As DataGridView = CType(sender, DataGridView)
        Dim x As Integer = senderGrid.CurrentCellAddress.X
        Dim y As Integer = senderGrid.CurrentCellAddress.Y

        ' A read-only cell, or no current cell (address -1), is left alone.
        If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
            If x >= 0 AndAlso y >= 0 AndAlso (senderGrid(x, y).ReadOnly = False) Then
                senderGrid(x, y).Value = "" '入力されている文字列を削除
                Dim ee As New System.Windows.Forms.DataGridViewCellEventArgs(x, y)
                MyBase.OnCellEndEdit(ee)
            End If
        ElseIf (e.Modifiers And Keys.Control) = Keys.Control And e.KeyCode = Keys.V And m_PasteMode = PasteModes.あり Then
            'CTRL+Vが押された時の処理
            '↓クリップボードから文字列を取得する
            Dim buf As String = Clipboard.GetText()
            'ＣＲ＋ＬＦをＬＦに置き換える
            buf = buf.Replace(vbCrLf, vbLf)
            'ＣＲをＬＦに置き換える
            buf = buf.Replace(vbCr, vbLf)
            'ＬＦで行分割
            Dim rows As String() = buf.Split(vbLf)

            Dim r As Integer
            Dim c As Integer
            Dim cc As Integer
            Dim allEmpty As Boolean = True
            For r = 0 To rows.GetLength(0) - 1
                ' A trailing line break gives a final empty row, which is skipped unless every row
                ' so far was empty: "a", tab, "b", CR LF splits into "a", tab, "b" and "", and
                ' only the first row is pasted. An empty clipboard still writes "" into the
                ' current cell.
                If r >= rows.GetLength(0) - 1 And "".Equals(rows(r)) And Not allEmpty Then
                    Exit For
                End If
                If Not "".Equals(rows(r)) Then
                    allEmpty = False
                End If

                'TAB単位でコピー先の項目に貼り付け
                Dim cols As String() = rows(r).Split(vbTab)
                c = 0
                cc = 0
                For c = 0 To cols.GetLength(0) - 1
                    ' Value c always goes to column x + c. A read-only cell takes its value
                    ' without storing it, and cells beyond the grid's last column or row are
                    ' ignored.
                    If x + cc >= 0 And x + cc < senderGrid.ColumnCount And _
                                y + r >= 0 And y + r < senderGrid.RowCount Then 'ビープ音を消す
                        If senderGrid(x + cc, y + r).ReadOnly = True Then
                            cc = cc + 1
                        Else
                            ' Writing into the last row when new rows are allowed adds one row
                            ' first.
                            If y + r = senderGrid.RowCount - 1 And senderGrid.AllowUserToAddRows = True Then
                                senderGrid.RowCount = senderGrid.RowCount + 1
                            End If
                            senderGrid(x + cc, y + r).Value = cols(c)
                            Dim ee As New System.Windows.Forms.DataGridViewCellEventArgs(x + cc, y + r)
                            MyBase.OnCellEndEdit(ee)
                            cc = cc + 1
                        End If
                    End If
                Next c
            Next r
        End If

    End Sub

End Class
