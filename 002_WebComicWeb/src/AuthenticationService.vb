Imports System.ServiceModel.DomainServices.Hosting
Imports System.ServiceModel.DomainServices.Server.ApplicationServices

' This is an empty domain service used to enable login, user & role management, and profile support for RIA Services.
<EnableClientAccess()>
Public Class AuthenticationService
    Inherits AuthenticationBase(Of User)
End Class
