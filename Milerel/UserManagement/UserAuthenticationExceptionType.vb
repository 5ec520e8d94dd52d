Namespace UserManagement
''' <summary>
''' UserAuthenticationExceptionType identifies the type of failure when trying to Authenticate a User
''' </summary>
Public Enum UserAuthenticationExceptionType
    ''' <summary>
    ''' Returned when the User's account is inactive
    ''' </summary>
    AccountInactive = 0

    ''' <summary>
    ''' Returned when the User's account has expired
    ''' </summary>
    AccountExpired = 1

    ''' <summary>
    ''' Returned when the User's account has been locked
    ''' </summary>
    AccountLocked = 2

    ''' <summary>
    ''' Returned when the User's password does not equal the value entered
    ''' </summary>
    InvalidPassword = 3

    ''' <summary>
    ''' Returned when the User's password has expired
    ''' </summary>
    PasswordExpired = 4

    ''' <summary>
    ''' Returned when the User's password must be changed
    ''' </summary>
    PasswordChangeRequired = 5

    ''' <summary>
    ''' Returned when has failed for an unknown or unhandles reason
    ''' </summary>
    Other = 6

    ''' <summary>
    ''' Returned when Changing password but the User does not exist
    ''' </summary>
    ChangePasswordInvalidUserName = 7

    ''' <summary>
    ''' Returned when Changing password but the Password validation fails
    ''' </summary>
    ChangePasswordInvalidPassword = 8

    ''' <summary>
    ''' Returned when Changing password but the new Password confirmation does not match
    ''' </summary>
    ChangePasswordNewPasswordConfirmationMismatch = 9
    ''' <summary>
    ''' Returned when check password is repeated since user change password
    ''' </summary>
    ChangePasswordHistoryRepeatMismatch = 10
    ''' <summary>
    ''' Returned when new changed password not a secure password
    ''' </summary>
    ChangePasswordPasswordNotSecure = 11
End Enum
End Namespace
