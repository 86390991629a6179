''' <summary>
''' Extends ComboBox so that, with NextTab on, Enter moves focus forward and Backspace in a
''' DropDownList moves it back, by simulating Tab or Shift+Tab through keybd_event. KeyDown marks
''' such a key in m_press_eventcancel, and KeyPress then swallows the character that the same key
''' produces, so the two handlers depend on seeing the key in that order. NendoListMake fills the
''' list with years counted from April. The DataGridView region adds a column that holds editor
''' settings and a cell that copies those settings into its CTextEditingControl when editing starts.
''' </summary>
Public Class CCmb
    Inherits System.Windows.Forms.ComboBox
    'キーボードイベーント
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, _
       ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

    '以下、Shift+Tab
    Private Const VK_SHIFT As Byte = &H10
    Private Const VK_TAB As Byte = &H9
    Private Const KEYEVENTF_KEYDOWN As Byte = &H0
    Private Const KEYEVENTF_KEYUP As Byte = &H2

    '以下、クリップボード用
    Private Const EM_UNDO As Byte = &HC7
    Private Const EM_CANUNDO As Byte = &HC6
    Private Const EM_SETMODIFY As Byte = &HB9
    Private Const EM_GETMODIFY As Byte = &HB8

    Private Const OBJ_FONT As Byte = 6

    ''' <summary>
    ''' Set to True by the constructor, so the focus-moving keys are active unless turned off.
    ''' </summary>
    Private m_NextTab As Boolean
    Private m_press_eventcancel As Boolean

    <System.ComponentModel.Description("改行・矢印キー上下でフォーカス移動出来る様にするか設定します。")> _
    Public Property NextTab() As Boolean
        Get
            Return m_NextTab
        End Get
        Set(ByVal value As Boolean)
            m_NextTab = value
        End Set
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        m_NextTab = True
    End Sub

    ''' <summary>
    ''' Enter always moves to the next control. Backspace moves back only in DropDownList style,
    ''' where there is no editable text for it to erase. Marking the key handled keeps the combo
    ''' from acting on it itself.
    ''' </summary>
    Private Sub CCmb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If m_NextTab Then
            Select Case e.KeyCode
                Case Keys.Enter
                    keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                    keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
                    e.Handled = True
                    ' Lets CCmb_KeyPress drop the character that this same Enter key produces
                    ' next.
                    m_press_eventcancel = True
                Case Keys.Back
                    If Me.DropDownStyle = ComboBoxStyle.DropDownList Then
                        keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYDOWN, 0)
                        keybd_event(VK_TAB, 0, KEYEVENTF_KEYDOWN, 0)
                        keybd_event(VK_TAB, 0, KEYEVENTF_KEYUP, 0)
                        keybd_event(VK_SHIFT, 0, KEYEVENTF_KEYUP, 0)
                        e.Handled = True
                        m_press_eventcancel = True
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Cancels one KeyPress after KeyDown has claimed the key, then clears the flag so later keys
    ''' pass through.
    ''' </summary>
    Private Sub CCmb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If m_press_eventcancel Then
            e.Handled = True
            m_press_eventcancel = False
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Fills the list with years that start in April, from start_nen up to end_now_plus_nen years
    ''' past the current one, and shows the current one. Example: in February 2024 the current year
    ''' counts as 2023, so the defaults give 1970 to 2028 with 2023 shown. A start_nen later than
    ''' the current year starts the list at the current year.
    ''' </summary>
    Public Sub NendoListMake(ByVal boo_Space As Boolean, Optional ByVal start_nen As Int16 = 1970, Optional ByVal end_now_plus_nen As Int16 = 5)
        Dim nen As Int16
        Dim now_nen_str As String
        ' A negative offset is raised to zero, so the list always reaches at least the current
        ' year.
        If end_now_plus_nen < 0 Then
            end_now_plus_nen = 0
        End If
        ' Each call replaces the items rather than appending to them.
        Me.Items.Clear()
        Dim now_nen As Int16
        Dim now_tuki As Int16
        Dim sta_nen As Int16
        now_nen = CInt(Microsoft.VisualBasic.Strings.Format(Now, "yyyy"))
        now_tuki = CInt(Microsoft.VisualBasic.Strings.Format(Now, "MM"))
        ' January to March count as part of the previous year, which is why the year is taken one
        ' lower.
        If now_tuki <= 3 Then
            now_nen = now_nen - 1
        End If
        now_nen_str = CStr(now_nen)
        If boo_Space = True Then
            ' The optional blank entry always comes first, before the years.
            Me.Items.Add("")
        End If
        If start_nen > now_nen Then
            sta_nen = now_nen
        Else
            sta_nen = start_nen
        End If
        For nen = sta_nen To now_nen + end_now_plus_nen
            Me.Items.Add(CStr(nen))
        Next
        ' The current year always lies between the list's first and last years, so it is among the
        ' items, and setting Text selects it even in DropDownList style.
        Me.Text = now_nen_str
    End Sub
End Class

#Region "dataGridView周り"

' DataGridViewのカスタム カラム
Public Class CTextColumn : Inherits DataGridViewColumn
    ''' <summary>
    ''' CTextCell converts these into CTxt.InputModes by underlying value, so each number here has
    ''' to match the value of the same mode there.
    ''' </summary>
    Enum InputModes As Integer
        すべて = 0
        数値のみ符号無し整数 = 1
        英字のみ = 2
        英数字のみ = 3
        大文字英字のみ = 4
        小文字英字のみ = 5
        半角カナ = 6
        全角カナ = 7
        数値のみ符号あり = 8
        日付 = 9
        時刻 = 10
        ユーザー定義 = 99
    End Enum
    ''' <summary>
    ''' Implicit values 0 and 1, converted by value into CTxt.FormatValueTypes, so their order
    ''' matters.
    ''' </summary>
    Enum FormatValueTypes As Integer
        文字
        数値
    End Enum
    ''' <summary>
    ''' The column only stores these settings. They reach the editor through
    ''' CTextCell.InitializeEditingControl and reach copies through Clone, so a new setting has to
    ''' be added in both places.
    ''' </summary>
    Private m_imemode As ImeMode
    Private m_InputMode As InputModes
    Private m_NextTab As Boolean
    Private m_SelectedTextFlg As Boolean
    Private m_SetFocusMaxByte As Integer
    Private m_LostFocusMaxByte As Integer
    Private m_FormatValueType As FormatValueTypes
    Private m_SetFocusFormat As String
    Private m_LostFocusFormat As String
    Private m_SetFocusBackColor As Color
    Private m_SetFocusForeColor As System.Drawing.Color
    <System.ComponentModel.Description("フォーカス時のIMEのモードです。")> _
    Public Property ImeMode() As ImeMode
        Get
            Return m_imemode
        End Get
        Set(ByVal Value As ImeMode)
            m_imemode = Value
        End Set
    End Property

    <System.ComponentModel.Description("フォーカスを得た時に文字列を選択状態にするかを設定します。")> _
    Public Property SelectedTextFlg() As Boolean
        Get
            Return m_SelectedTextFlg
        End Get
        Set(ByVal value As Boolean)
            m_SelectedTextFlg = value
        End Set
    End Property

    <System.ComponentModel.Description("改行・矢印キー上下でフォーカス移動出来る様にするか設定します。")> _
    Public Property NextTab() As Boolean
        Get
            Return m_NextTab
        End Get
        Set(ByVal value As Boolean)
            m_NextTab = value
        End Set
    End Property

    <System.ComponentModel.Description("Formatする時の変換対象が数値として扱うのか文字のままなのかを指定します。")> _
    Public Property FormatValueType() As FormatValueTypes
        Get
            Return m_FormatValueType
        End Get
        Set(ByVal value As FormatValueTypes)
            m_FormatValueType = value
        End Set
    End Property

    <System.ComponentModel.Description("フォーカスを得た時の文字列の最大BYTE長(超過分はカット)を指定します。 0は指定無しとみなされます。※formatとの組み合わせ時にカットしたい場合に使用してください。")> _
    Public Property SetFocusMaxByte() As Integer
        Get
            Return m_SetFocusMaxByte
        End Get
        Set(ByVal value As Integer)
            m_SetFocusMaxByte = value
        End Set
    End Property

    <System.ComponentModel.Description("フォーカスを得た時の文字列をFormat関数により編集します。省略時は動作しません。")> _
    Public Property SetFocusFormat() As String
        Get
            Return m_SetFocusFormat
        End Get
        Set(ByVal value As String)
            m_SetFocusFormat = value
        End Set
    End Property

    <System.ComponentModel.Description("ロストフォーカス時の文字列最大BYTE長(超過分はカット)を指定します。 0は指定無しとみなされます。取得できる文字列の最大BYTE長となります。")> _
    Public Property LostFocusMaxByte() As Integer
        Get
            Return m_LostFocusMaxByte
        End Get
        Set(ByVal value As Integer)
            m_LostFocusMaxByte = value
        End Set
    End Property

    <System.ComponentModel.Description("ロストフォーカス時の文字列をFormat関数により編集します。省略時は動作しません。")> _
    Public Property LostFocusFormat() As String
        Get
            Return m_LostFocusFormat
        End Get
        Set(ByVal value As String)
            m_LostFocusFormat = value
        End Set
    End Property

    <System.ComponentModel.Description("入力文字種を指定します。")> _
    Public Property InputMode() As InputModes
        Get
            Return m_InputMode
        End Get
        Set(ByVal value As InputModes)
            m_InputMode = value
        End Set
    End Property

    <System.ComponentModel.Description("フォーカス時のコントロールのバックカラー指定です。")> _
    Public Property SetFocusBackColor() As Color
        Get
            Return m_SetFocusBackColor
        End Get
        Set(ByVal value As Color)
            m_SetFocusBackColor = value
        End Set
    End Property

    <System.ComponentModel.Description("フォーカス時のコントロールのフォアカラー指定です。")> _
    Public Property SetFocusForeColor() As System.Drawing.Color
        Get
            Return m_SetFocusForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_SetFocusForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' MyBase.Clone supplies the base column state; the properties declared in this class are
    ''' copied one by one after it.
    ''' </summary>
    Public Overrides Function Clone() As Object
        'DataGridViewColumn オブジェクトの複製を行い、新しいカスタム DataGridViewColumn オブジェクトに 
        '追加のプロパティをコピーします。
        Dim dataGridViewColumn As CTextColumn = CType(MyBase.Clone(), CTextColumn)
        dataGridViewColumn.SelectedTextFlg = Me.SelectedTextFlg
        dataGridViewColumn.NextTab = Me.NextTab
        dataGridViewColumn.FormatValueType = Me.FormatValueType
        dataGridViewColumn.SetFocusMaxByte = Me.SetFocusMaxByte
        dataGridViewColumn.SetFocusFormat = Me.SetFocusFormat
        dataGridViewColumn.LostFocusMaxByte = Me.LostFocusMaxByte
        dataGridViewColumn.LostFocusFormat = Me.LostFocusFormat
        dataGridViewColumn.InputMode = Me.InputMode
        dataGridViewColumn.SetFocusBackColor = Me.SetFocusBackColor
        dataGridViewColumn.SetFocusForeColor = Me.SetFocusForeColor
        dataGridViewColumn.ImeMode = Me.ImeMode
        Return dataGridViewColumn
    End Function

    ' デフォルト コンストラクタ (必須です)
    Public Sub New()
        ' The CTextCell passed here becomes the cell template, so this column's cells are
        ' CTextCells and edit with CTextEditingControl.
        MyBase.New(New CTextCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)

            ' セルの種類のチェックを行います。 
            If (value IsNot Nothing) AndAlso (Not GetType(CTextCell).IsAssignableFrom(value.GetType())) Then
                ' Accepts Nothing, or a CTextCell or a cell of a type derived from it; anything else
                ' throws.
                Throw New InvalidCastException("Must be a CTextCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class

' カスタム DataGridViewColumn セル
Public Class CTextCell
    Inherits DataGridViewTextBoxCell

    Public Sub New()
        ' カスタム セルで追加の処理が必要な場合、ここに記述します。 
        Me.Style.Format = ""
    End Sub
    
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' The base DataGridViewTextBoxCell is not called: under Mono it swaps in its own text box
        ' and disposes the CTextEditingControl. The text is set here, after the column's settings;
        ' DataGridView.BeginEdit applies the style.

        ' 編集コントロールのインスタンスを格納します。 
        Dim column As CTextColumn = CType(Me.DataGridView.Columns(Me.ColumnIndex), CTextColumn)
        ' The column cast above throws InvalidCastException if this cell sits in a column that is
        ' not a CTextColumn; this cast expects the editor created from EditType.
        Dim control As CTextEditingControl = CType(Me.DataGridView.EditingControl, CTextEditingControl)
        control.SelectedTextFlg = column.SelectedTextFlg
        control.NextTab = column.NextTab
        control.FormatValueType = CType(column.FormatValueType, CTxt.FormatValueTypes)
        control.SetFocusMaxByte = column.SetFocusMaxByte
        control.SetFocusFormat = column.SetFocusFormat
        control.LostFocusMaxByte = column.LostFocusMaxByte
        control.LostFocusFormat = column.LostFocusFormat
        control.InputMode = CType(column.InputMode, CTxt.InputModes)
        control.SetFocusBackColor = column.SetFocusBackColor
        control.SetFocusForeColor = column.SetFocusForeColor
        control.ImeMode = column.ImeMode
        control.Text = CStr(initialFormattedValue)
    End Sub

    ''' <summary>
    ''' The grid commits an edit before its editor loses the focus, so the value kept is the text as
    ''' CTxt leaves its box, with the column's LostFocusFormat and LostFocusMaxByte.
    ''' </summary>
    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As System.ComponentModel.TypeConverter, ByVal valueTypeConverter As System.ComponentModel.TypeConverter) As Object
        ' TryCast gives Nothing when the current editor is not a CTextEditingControl, and the
        ' value passed in is then parsed unchanged.
        Dim control As CTextEditingControl = TryCast(Me.DataGridView.EditingControl, CTextEditingControl)
        If control IsNot Nothing Then formattedValue = control.LeftText()
        Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
    End Function

    ''' <summary>
    ''' The grid creates or reuses an editor of this type, and InitializeEditingControl and
    ''' ParseFormattedValue cast to it.
    ''' </summary>
    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' CTextEditingControl という名前の編集コントロールを返します。
            Return GetType(CTextEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' ここでは、セルの値はすべて初期状態で文字列になります。 
            Return GetType(String)
        End Get
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' この機能を使用すると、テキストを含む新しい行が作成されます。 
            Return ""
        End Get
    End Property
End Class
#End Region
