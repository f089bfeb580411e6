' Stand-in for WCF RIA Services' UserBase, which no registry here serves.
Namespace System.ServiceModel.DomainServices.Server.ApplicationServices
    Public Class UserBase
        Public Property Name As String
        Public Property Roles As IEnumerable(Of String)
    End Class
End Namespace
