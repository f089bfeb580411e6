' Holds the fields a client submits to register an account, validated by data annotations whose
' messages and labels come from resource classes. UserName and Email together form the key, and
' Display Order places them as user name 0, friendly name 1, email 2, question 5 and answer 6.
' UserRegistrationService.CreateUser reads each value when it creates the membership account and
' profile.
Imports System.ComponentModel.DataAnnotations

Public NotInheritable Class RegistrationData

    ''' <summary>
    ''' The user name must be 4 to 255 characters of letters, digits or underscores. For example,
    ''' "ab_1" passes, "ab-1" fails the pattern, and "abc" fails the length check.
    ''' </summary>
    <Key()> _
    <Required(ErrorMessageResourceName:="ValidationErrorRequiredField", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
     StringLength(255, MinimumLength:=4, ErrorMessageResourceName:="ValidationErrorBadUserNameLength", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
     RegularExpression("^[a-zA-Z0-9_]*$", ErrorMessageResourceName:="ValidationErrorInvalidUserName", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
     Display(ResourceType:=GetType(RegistrationDataResources), Order:=0, Name:="UserNameLabel")>
    Public Property UserName As String

    <Key()> _
    <Required(ErrorMessageResourceName:="ValidationErrorRequiredField", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
     RegularExpression("^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$", ErrorMessageResourceName:="ValidationErrorInvalidEmail", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
     Display(ResourceType:=GetType(RegistrationDataResources), Order:=2, Name:="EmailLabel")>
    Public Property Email As String

    ''' <summary>
    ''' The friendly name is optional: MinimumLength 0 allows an empty value, so only the 255
    ''' character cap applies.
    ''' </summary>
    <StringLength(255, MinimumLength:=0, ErrorMessageResourceName:="ValidationErrorBadFriendlyNameLength", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
     Display(ResourceType:=GetType(RegistrationDataResources), Order:=1, Description:="FriendlyNameDescription", Name:="FriendlyNameLabel")>
    Public Property FriendlyName As String

    ''' <summary>
    ''' The question and answer are passed straight to Membership.CreateUser as the password
    ''' question and answer.
    ''' </summary>
    <Required(ErrorMessageResourceName:="ValidationErrorRequiredField", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
     Display(ResourceType:=GetType(RegistrationDataResources), Order:=5, Name:="SecurityQuestionLabel")>
    Public Property Question As String

    <Required(ErrorMessageResourceName:="ValidationErrorRequiredField", ErrorMessageResourceType:=GetType(ValidationErrorResources)),
     Display(ResourceType:=GetType(RegistrationDataResources), Order:=6, Name:="SecurityAnswerLabel")>
    Public Property Answer As String

End Class
