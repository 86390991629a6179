''' <summary>
''' Formをコレクションするクラス
''' </summary>
Public Class FormsCollection
    Inherits System.Collections.CollectionBase

    ''' <summary>
    ''' Typed access over CollectionBase's list; Get casts each stored item back to Form.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As System.Windows.Forms.Form
        Get
            Return CType(Me.List.Item(index), System.Windows.Forms.Form)
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            Me.List.Item(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the index at which the form was added.
    ''' </summary>
    Public Function Add(ByVal frm As System.Windows.Forms.Form) As Integer
        Return Me.List.Add(frm)
    End Function

    Public Sub Remove(ByVal frm As System.Windows.Forms.Form)
        Me.List.Remove(frm)
    End Sub
    Public Sub Insert(ByVal index As Integer, ByVal frm As System.Windows.Forms.Form)
        Me.List.Insert(index, frm)
    End Sub
    ''' <summary>
    ''' Returns the form's position in the list, as used by the indexed Item property.
    ''' </summary>
    Public Function IndexOf(ByVal frm As System.Windows.Forms.Form) As Integer
        Return Me.List.IndexOf(frm)
    End Function
    Public Function Contains(ByVal frm As System.Windows.Forms.Form) As Boolean
        Return Me.List.Contains(frm)
    End Function
End Class
