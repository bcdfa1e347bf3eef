Option Compare Text

Public Class StringStack
    ''' <summary>
    ''' The capacity is fixed: Push throws InvalidOperationException once slot 1023 is filled.
    ''' </summary>
    Private Const MaxSize As Integer = 1024
    Private m_Items() As String = New String(MaxSize - 1) {}
    ''' <summary>
    ''' This is the index of the top item; -1 means the stack is empty.
    ''' </summary>
    Private m_Index As Integer = -1

    Public Sub Push(Element As String)
        If m_Index >= MaxSize - 1 Then
            Throw New InvalidOperationException("Stack is full")
        End If
        m_Index += 1
        m_Items(m_Index) = Element
    End Sub

    Public Function Pop() As String
        Dim temp As String = ""
        ' An empty stack gives "", the same as popping a pushed empty string. The popped slot is
        ' set to Nothing.
        If IsEmpty() Then Return temp

        temp = m_Items(m_Index)
        m_Items(m_Index) = Nothing
        m_Index -= 1

        Return temp
    End Function

    Public Function Peek() As String
        If IsEmpty() Then Return ""
        Return m_Items(m_Index)
    End Function

    Public Function IsEmpty() As Boolean
        If m_Index < 0 Then Return True
        Return False
    End Function

    Public Function ToString() As String
        If IsEmpty() Then Return ""
        Dim str As String = ""
        ' Items run from bottom to top, each followed by a dot, so pushing "a" then "b" gives
        ' "a.b.".
        For i As Integer = 0 To m_Index
            str = str & m_Items(i) & "."
        Next
        Return str
    End Function
End Class
