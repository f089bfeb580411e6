' Extends UserBase with a FriendlyName, and DisplayName falls back to the login Name when the
' friendly name is null or empty. For example, a FriendlyName of "" yields Name.
Imports System.ServiceModel.DomainServices.Server.ApplicationServices

Public Class User

    Inherits UserBase

    Private _FriendlyName As String

    ''' <summary>
    ''' Gets the Friendly Name if available, else returns login name
    ''' </summary>
    Public ReadOnly Property DisplayName() As String
        Get
            If Not String.IsNullOrEmpty(FriendlyName) Then
                Return FriendlyName
            End If
            Return Name
        End Get
    End Property

    Public Property FriendlyName() As String
        Get
            Return _FriendlyName
        End Get
        Set(ByVal value As String)
            _FriendlyName = value
        End Set
    End Property

End Class
