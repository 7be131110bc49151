Imports System.Data.SqlClient

''' <summary>
''' The logged-in user; each form receives it through its CurrentUser property.
''' </summary>
Public Class clsSecurity
    Inherits DataAccess

    Public Enum Rights
        CanPostInClosedDay = 1048576
    End Enum

    Public Enum RightsType
        Add = 2
    End Enum

    Private m_UserId As Integer

    Public Property UserId() As Integer
        Get
            Return m_UserId
        End Get
        Set(ByVal Value As Integer)
            m_UserId = Value
        End Set
    End Property

    ''' <summary>Whether the user holds the right of that type on the procedure.</summary>
    Public Function PassProcedure(ByVal procedure As Integer, ByVal rightType As Integer, ByVal parameter As String, ByVal value As Integer, Optional ByVal Transaction As SqlTransaction = Nothing) As Boolean
        Return GetValue(Transaction, "SELECT 1 FROM cmnUserRights WHERE UserID = @User AND ProcedureID = @Procedure AND RightType = @RightType",
            "@User", m_UserId, "@Procedure", procedure, "@RightType", rightType) IsNot Nothing
    End Function

    Public Function PassLevel(ByVal right As Rights, ByVal rightType As RightsType) As Boolean
        Return PassProcedure(right, rightType, "", 0)
    End Function

End Class
