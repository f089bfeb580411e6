' Stand-in for WCF RIA Services' InvokeAttribute, which no registry here serves.
Namespace System.ServiceModel.DomainServices.Server
    <AttributeUsage(AttributeTargets.Method)>
    Public NotInheritable Class InvokeAttribute
        Inherits Attribute

        Public Property HasSideEffects As Boolean
    End Class
End Namespace
