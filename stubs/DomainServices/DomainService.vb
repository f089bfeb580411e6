' Stand-in for WCF RIA Services' DomainService, which no registry here serves: it validates an
' operation's parameters and the properties of an object parameter, then calls the operation.
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection

Namespace System.ServiceModel.DomainServices.Server
    Public MustInherit Class DomainService

        Public Function Invoke(ByVal operation As MethodInfo, ByVal parameters As Object(),
                               ByVal validationErrors As ICollection(Of ValidationResult)) As Object
            For Each parameter In operation.GetParameters()
                Dim value = parameters(parameter.Position)
                Dim context As New ValidationContext(If(value, New Object())) With {.DisplayName = parameter.Name, .MemberName = parameter.Name}
                Validator.TryValidateValue(value, context, validationErrors, parameter.GetCustomAttributes(Of ValidationAttribute)())
                If value IsNot Nothing AndAlso Type.GetTypeCode(value.GetType()) = TypeCode.Object Then
                    Validator.TryValidateObject(value, New ValidationContext(value), validationErrors, True)
                End If
            Next
            If validationErrors.Count > 0 Then
                Return Nothing
            End If
            Return operation.Invoke(Me, parameters)
        End Function

    End Class
End Namespace
