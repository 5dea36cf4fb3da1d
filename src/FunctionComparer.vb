''' <summary>
''' Wraps a Comparison(Of T) delegate as an IComparer(Of T) for sorts that need a comparer object;
''' Helper swaps two variables by reference.
''' </summary>
Class FunctionComparer(Of T)
    Implements IComparer(Of T)
    Private ReadOnly m_Func As Comparison(Of T)
    Public Sub New(ByVal Func As Comparison(Of T))
        m_Func = Func
    End Sub
    Public Function Compare(ByVal x As T, ByVal y As T) As Integer Implements IComparer(Of T).Compare
        Return m_Func.Invoke(x, y)
    End Function
End Class

Module Helper
    Sub Swap(Of T)(ByRef a As T, ByRef b As T)
        Dim c As T = a
        a = b
        b = c
    End Sub
End Module
