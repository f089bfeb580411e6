' Stand-in for WCF RIA Services' hosting, which no registry here serves: answers .../<Service>.svc/<Operation>
' ('-' for '.' in the type name) with the result of the operation, as JSON, called with the body's parameters.
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.ServiceModel.DomainServices.Server
Imports System.Web
Imports System.Web.Compilation
Imports System.Web.Script.Serialization

Namespace System.ServiceModel.DomainServices.Hosting
    Public Class DomainServiceHttpModule
        Implements IHttpModule

        Public Sub Init(ByVal application As HttpApplication) Implements IHttpModule.Init
            AddHandler application.PostAuthenticateRequest, AddressOf Serve
        End Sub

        Public Sub Dispose() Implements IHttpModule.Dispose
        End Sub

        Private Shared Sub Serve(ByVal sender As Object, ByVal e As EventArgs)
            Dim application = DirectCast(sender, HttpApplication)
            Dim path = application.Request.Path
            Dim svc = path.LastIndexOf(".svc/", StringComparison.Ordinal)
            If svc < 0 Then
                Return
            End If
            Dim start = path.LastIndexOf("/"c, svc) + 1
            Dim serviceType = BuildManager.GetType(path.Substring(start, svc - start).Replace("-"c, "."c), False)
            Dim operation = serviceType?.GetMethod(path.Substring(svc + 5), BindingFlags.Public Or BindingFlags.Instance)
            Dim response = application.Response
            If operation Is Nothing OrElse Not operation.DeclaringType.IsSubclassOf(GetType(DomainService)) OrElse
               Not serviceType.IsDefined(GetType(EnableClientAccessAttribute), False) Then
                response.StatusCode = 404
            Else
                ' Replies here are always JSON from JavaScriptSerializer, while RIA Services
                ' answers over WCF endpoints that are binary by default.
                Dim serializer As New JavaScriptSerializer()
                Dim body = New IO.StreamReader(application.Request.InputStream).ReadToEnd()
                Dim values = If(serializer.Deserialize(Of Dictionary(Of String, Object))(body), New Dictionary(Of String, Object)())
                Dim parameters = operation.GetParameters().Select(
                    Function(p) If(values.ContainsKey(p.Name), serializer.ConvertToType(values(p.Name), p.ParameterType), Nothing)).ToArray()
                Dim errors As New List(Of ValidationResult)()
                Dim result = DirectCast(Activator.CreateInstance(serviceType), DomainService).Invoke(operation, parameters, errors)
                response.ContentType = "application/json"
                If errors.Count > 0 Then
                    response.StatusCode = 400
                    response.Write(serializer.Serialize(errors))
                Else
                    response.Write(serializer.Serialize(If(TypeOf result Is [Enum], result.ToString(), result)))
                End If
            End If
            application.CompleteRequest()
        End Sub

    End Class
End Namespace
