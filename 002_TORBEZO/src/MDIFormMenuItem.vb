''' <summary>
''' Menu item that only stores an IntPtr set by its caller, exposed through a Handle property that
''' hides MenuItem's own Handle.
''' </summary>
Public Class MDIFormMenuItem
    Inherits MenuItem
    Private intPtrHandle As IntPtr
    Public Property Handle() As IntPtr
        Get
            Return intPtrHandle
        End Get
        Set(ByVal value As IntPtr)
            intPtrHandle = value
        End Set
    End Property
End Class
