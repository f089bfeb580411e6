''' <summary>
''' Outcomes a user creation can report: success, an invalid field, a duplicate, or failure.
''' </summary>
Public Enum CreateUserStatus
    Success
    InvalidUserName
    InvalidPassword
    InvalidQuestion
    InvalidAnswer
    InvalidEmail
    DuplicateUserName
    DuplicateEmail
    Failure
End Enum
