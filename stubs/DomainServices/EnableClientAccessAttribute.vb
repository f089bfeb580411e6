' Stand-in for WCF RIA Services' EnableClientAccessAttribute, which no registry here serves.
Namespace System.ServiceModel.DomainServices.Hosting
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class EnableClientAccessAttribute
        Inherits Attribute
    End Class
End Namespace
