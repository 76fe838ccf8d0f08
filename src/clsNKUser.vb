''' <summary>
''' Holds an id and a company number and name; SetCompany fills both company fields, and the name
''' becomes empty when it is omitted.
''' </summary>
Public Class clsNKUser

    Private mlId As Long
    Private mstrCompany As String
    Private mstrCompanyName As String

    Friend Sub SetCompany(ByVal Number As String, Optional ByVal Name As String = "")
        Me.mstrCompany = Number
        Me.mstrCompanyName = Name
    End Sub

    Public ReadOnly Property id() As Long
        Get
            Return Me.mlId
        End Get
    End Property
    Public ReadOnly Property Company() As String
        Get
            Return Me.mstrCompany
        End Get
    End Property
End Class
