''' <summary>
''' Shows a two-level tree of categories for the user to pick one, and returns the pick through
''' public fields. The caller fills m_Categories and m_CntCategories before the form loads, and Load
''' builds parent and child nodes from them. Choosing a child node copies its parent text, key and
''' text into the m_sel fields, sets m_select to True and closes the form, so the caller reads
''' m_select after it closes.
''' </summary>
Public Class PharCategory
    Public Structure m_Category
        Dim ParentId As String      '親ID
        Dim ParentName As String    '親
        Dim CategoryId As String    'カテゴリー
        Dim CategoryName As String  'カテゴリー名
    End Structure
    Public m_Categories() As m_Category
    Public m_CntCategories As Integer
    Public m_selCategoryID As String    'カテゴリー
    Public m_selCategoryOya As String    'オヤカテゴリー
    Public m_selCategoryKo As String    'カテゴリー名
    Public m_select As Boolean          'カテゴリーを選択した場合true

    Private Sub PharCategory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strParent As String = ""
        Dim iCnt As Integer

        Dim strKo As String
        iCnt = 0
        TreCategory.BeginUpdate()
        ' Entries are read from index 1 through m_CntCategories, so index 0 is never used.
        For i As Integer = 1 To m_CntCategories
            ' A parent node is added only when ParentId changes from the previous entry, so one
            ' parent's entries must be adjacent: parents A,A,B give two parent nodes, while A,B,A
            ' give three.
            If (strParent <> m_Categories(i).ParentId) Then
                TreCategory.Nodes.Add(m_Categories(i).ParentName)
                iCnt = iCnt + 1
            End If

            strKo = m_Categories(i).CategoryName
            ' The child's key is CategoryId, which selection reads back as the node's Name.
            TreCategory.Nodes(iCnt - 1).Nodes.Add(m_Categories(i).CategoryId, strKo)

            strParent = m_Categories(i).ParentId
        Next
        TreCategory.EndUpdate()

        ' Cleared here so that closing by the close button reports no selection.
        m_select = False

    End Sub

    Private Sub TreCategory_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreCategory.MouseDoubleClick
        Dim tn As TreeNode = TreCategory.GetNodeAt(e.X, e.Y)

        ' Parent nodes have no Parent, so only child nodes can be chosen.
        If Not IsNothing(tn) AndAlso tn.Parent IsNot Nothing Then
            m_selCategoryOya = tn.Parent.Text
            m_selCategoryID = tn.Name
            m_selCategoryKo = tn.Text
            m_select = True

            Me.Close()

        End If
    End Sub

    Private Sub TreCategory_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreCategory.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' エンターキーが押されたときの処理
            If Not IsNothing(TreCategory.SelectedNode) AndAlso TreCategory.SelectedNode.Parent IsNot Nothing Then
                m_selCategoryOya = TreCategory.SelectedNode.Parent.Text
                m_selCategoryID = TreCategory.SelectedNode.Name
                m_selCategoryKo = TreCategory.SelectedNode.Text
                m_select = True
                Me.Close()
            End If
        End If

    End Sub

 
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_NCLBUTTONDBCLK As Integer = &HA3
        Const WM_NCHITTEST As Integer = &H84

        ' Dropping the non-client double-click stops a title-bar double-click from maximizing or
        ' restoring the window.
        If m.Msg = WM_NCLBUTTONDBCLK Then
            Return
        End If

        MyBase.WndProc(m)

        ' Turning HTCLIENT (1) into HTCAPTION (2) lets the window be dragged by its client area.
        If m.Msg = WM_NCHITTEST And m.Result.ToInt32 = 1 Then
            m.Result = New IntPtr(2)
        End If
    End Sub

    Private Sub CBtn_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBtn_Close.Click
        Me.Close()
    End Sub


    Private Sub TreCategory_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreCategory.MouseClick
        ' A single click selects and closes too.
        TreCategory_MouseDoubleClick(sender, e)
    End Sub
End Class
