' Shared login declarations: result and status enums, a generic response structure, and
' module-level globals holding product details, stored procedure names, the connection string,
' login ID, encrypted password and a password-change flag.
Option Strict Off
Option Explicit On
Imports System

Public Module mdlCommon

#Region "Common declaration"
	Public Enum eLoginResult
		Success
		Failure
		ChgPwd
	End Enum
	
	Public Enum eUserType
		Server = 1
		Admin = 2
    End Enum

    ''' <summary>
    ''' Carries a success flag, a message and an untyped return object in one value.
    ''' </summary>
    Public Structure FuncResponse
        Public Success As Boolean
        Public Msg As String
        Public RetObj As Object
    End Structure

    Friend Structure LoginAuth
        Dim LoginStatus As eLoginStatus
        Dim LoginResult As eLoginResult
    End Structure
	
    ''' <summary>
    ''' Numbering is explicit and has gaps at 2 and 7, so those integers convert to unnamed status
    ''' values.
    ''' </summary>
    Public Enum eLoginStatus
        AllowLogin = 1
        UserNotFound = 3
        UserSuspended = 4
        userDisallowedLogin = 5
        AccountLocked = 6
        AccountFrozen = 8
        WrongPwd = 9
        FirstLogon = 10
        PwdResetByAdmin = 11
        PwdNotExpired = 12
        PwdExpiresIn1Day = 13
        PwdExpiresToday = 14
        PwdExpired = 15
    End Enum

    Friend g_sProductName As String = ""
    Friend g_sProductVersion As String = ""

    ''' <summary>
    ''' Public mutable fields, so any caller can replace the procedure names at run time.
    ''' </summary>
    Public g_sAuthProc As String = "Proc_LoginUserServerNEW"
    Public g_sChgPwdProc As String = "Proc_ChangePasswordServer"

    Friend g_sAuthConn As String = ""
    Friend g_sLoginID As String = ""
    Friend g_sEncPwd As String = ""
    Friend g_bisPwdChangeReqd As Boolean = False

#End Region

End Module
