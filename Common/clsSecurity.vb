''' <summary>
''' The logged-in user; each form receives it through its CurrentUser property.
''' </summary>
Public Class clsSecurity

    Private m_UserId As Integer

    Public Property UserId() As Integer
        Get
            Return m_UserId
        End Get
        Set(ByVal Value As Integer)
            m_UserId = Value
        End Set
    End Property

End Class
