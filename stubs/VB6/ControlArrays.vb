' Stand-in for the control arrays of the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6).
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' Controls registered at an index. The events of every registered control are raised again
    ''' here, with that control as the sender, so one handler serves the whole array.
    ''' </summary>
    Public MustInherit Class BaseControlArray(Of T As Control)
        Implements IEnumerable

        Private ReadOnly m_oItems As New SortedDictionary(Of Short, T)

        Public Event Click As EventHandler
        Public Event SelectedIndexChanged As EventHandler
        Public Event CheckStateChanged As EventHandler
        Public Event CheckedChanged As EventHandler
        Public Event TextChanged As EventHandler
        Public Event Enter As EventHandler
        Public Event Validating As CancelEventHandler

        Default Public ReadOnly Property Item(ByVal Index As Short) As T
            Get
                Return m_oItems(Index)
            End Get
        End Property

        Public Function GetIndex(ByVal o As Object) As Short
            For Each p In m_oItems
                If p.Value Is o Then Return p.Key
            Next
            Return -1
        End Function

        Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
            m_oItems(Index) = o
            ' This stub relays only the seven events declared above. The library's control arrays
            ' also expose many others, such as key and mouse events, so a handler on any other
            ' event of an array gets no calls here.
            AddHandler o.Click, Sub(s, e) RaiseEvent Click(s, e)
            AddHandler o.TextChanged, Sub(s, e) RaiseEvent TextChanged(s, e)
            AddHandler o.Enter, Sub(s, e) RaiseEvent Enter(s, e)
            AddHandler o.Validating, Sub(s, e) RaiseEvent Validating(s, e)
            Dim c As Object = o
            If TypeOf c Is ComboBox Then AddHandler DirectCast(c, ComboBox).SelectedIndexChanged, Sub(s, e) RaiseEvent SelectedIndexChanged(s, e)
            If TypeOf c Is CheckBox Then AddHandler DirectCast(c, CheckBox).CheckStateChanged, Sub(s, e) RaiseEvent CheckStateChanged(s, e)
            If TypeOf c Is RadioButton Then AddHandler DirectCast(c, RadioButton).CheckedChanged, Sub(s, e) RaiseEvent CheckedChanged(s, e)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_oItems.Values.GetEnumerator()
        End Function
    End Class

    Public Class ButtonArray : Inherits BaseControlArray(Of Button) : End Class
    Public Class ComboBoxArray : Inherits BaseControlArray(Of ComboBox) : End Class
    Public Class CheckBoxArray : Inherits BaseControlArray(Of CheckBox) : End Class
    Public Class GroupBoxArray : Inherits BaseControlArray(Of GroupBox) : End Class
    Public Class LabelArray : Inherits BaseControlArray(Of Label) : End Class
    Public Class RadioButtonArray : Inherits BaseControlArray(Of RadioButton) : End Class
    Public Class PanelArray : Inherits BaseControlArray(Of Panel) : End Class
    Public Class TextBoxArray : Inherits BaseControlArray(Of TextBox) : End Class

End Namespace
