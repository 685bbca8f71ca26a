Public Class CustomStack
    Private ele As New List(Of Object)   'elements
    Private top As Integer     'index of the top of the stack
    Private max As Integer     'maximum number of elements in the stack
    'constructor with a default parameter value of 10 incase no value is provided
    Public Sub New(Optional size As Integer = 10)
        ' Size must be at least 1, or the first Push calls RemoveAt(0) on an empty list.
        max = size
        top = -1
    End Sub
    'push pushes an element to the stack
    Public Sub Push(item As Object)
        'if the stack is full remove the bottom object
        If Count() >= max Then
            ele.RemoveAt(0)
            ' Removing the oldest entry shifts every index down one, so top must drop too to stay
            ' equal to ele.Count - 1.
            top = top - 1
        End If
        'add the object and increment the top variable
        ele.Add(item)
        top = top + 1
    End Sub
    'pop removes the last object from the stack and returns it
    Public Function Pop() As Object
        'the value to be returned
        Dim newEle = Nothing
        'if the stack is not empty
        If top >= 0 Then
            'get the object located at the top and remove from stack
            newEle = ele(top)
            ele.RemoveAt(top)
            'decrease the index of the top
            top = top - 1
        End If
        ' An empty stack returns Nothing, the same as a pushed Nothing.
        Return newEle
    End Function
    'return the number of objects currently in the stack
    Public Function Count() As Integer
        Return ele.Count
    End Function
End Class
