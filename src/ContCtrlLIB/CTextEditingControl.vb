''' <summary>
''' The editing control of a CTextCell: a CTxt hosted by the DataGridView, so a CTextColumn cell
''' is edited with CTxt's input rules. CTextCell.InitializeEditingControl copies the column's
''' settings onto it at each edit.
''' </summary>
Public Class CTextEditingControl
    Inherits CTxt
    Implements IDataGridViewEditingControl

    Private m_DataGridView As DataGridView
    Private m_ValueChanged As Boolean
    Private m_RowIndex As Integer
    ' True from a leave (or before the first focus) until the next focus: CTxt's leave rules run
    ' once per focus.
    Private m_Left As Boolean = True

    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return m_DataGridView
        End Get
        Set(ByVal value As DataGridView)
            m_DataGridView = value
        End Set
    End Property

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Text
        End Get
        Set(ByVal value As Object)
            Me.Text = CStr(value)
        End Set
    End Property

    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return m_RowIndex
        End Get
        Set(ByVal value As Integer)
            m_RowIndex = value
        End Set
    End Property

    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return m_ValueChanged
        End Get
        Set(ByVal value As Boolean)
            m_ValueChanged = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property

    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Text
    End Function

    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor
        Me.TextAlign = TranslateAlignment(dataGridViewCellStyle.Alignment)
    End Sub

    ''' <summary>
    ''' The grid keeps the keys that move between cells; the rest go to the text box.
    ''' </summary>
    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Right, Keys.Home, Keys.End
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    ''' <summary>
    ''' The editor takes the focus, so CTxt's focus rules run before the grid's selection is set.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        Me.Focus()
        If selectAll Then
            Me.SelectAll()
        Else
            Me.SelectionStart = Me.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' The text as CTxt leaves the box: its leave rules run now if the box still has the focus.
    ''' </summary>
    Friend Function LeftText() As String
        OnLostFocus(EventArgs.Empty)
        Return Me.Text
    End Function

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        m_Left = False
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
        If m_Left Then Exit Sub
        m_Left = True
        MyBase.OnLostFocus(e)
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        m_ValueChanged = True
        If m_DataGridView IsNot Nothing Then
            m_DataGridView.NotifyCurrentCellDirty(True)
        End If
    End Sub

    Private Shared Function TranslateAlignment(ByVal align As DataGridViewContentAlignment) As HorizontalAlignment
        Select Case align
            Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                Return HorizontalAlignment.Right
            Case DataGridViewContentAlignment.TopCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.BottomCenter
                Return HorizontalAlignment.Center
            Case Else
                Return HorizontalAlignment.Left
        End Select
    End Function
End Class
