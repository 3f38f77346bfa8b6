Public Class DragObject

    Private taskNames() As String = {"Project", "Deliverable", "Task"}
    Private index As Integer

    Sub New(ByVal index As Integer)
        Me.index = index
    End Sub

    Public ReadOnly Property DragData() As Object()
        Get

            ' Return the name, create time and 
            ' sizeinfo for the dragged item.
            Return New Object() {taskNames(index), DateTime.Now, 0}
        End Get
    End Property

    Public ReadOnly Property ImageIndex() As Integer
        Get
            Return Me.index
        End Get
    End Property

End Class
