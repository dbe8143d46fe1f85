Imports System.ComponentModel
Imports System.Net
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon

Public Module mdlCommon

    ''' <summary>
    ''' Set a bit in a byte to 0 or 1.
    ''' </summary>
    ''' <param name="byt">Byte to be modified</param>
    ''' <param name="BitPosn">Bit to be modified. 1=bit0, 2=bit1, 4=bit2 etc.</param>
    ''' <param name="Value">Value to which the bit is set.</param>
    ''' <remarks></remarks>
    Public Function Convert2Byte(ByVal byt As Byte, ByVal BitPosn As Integer, ByVal Value As Boolean) As Byte
        Try

            Convert2Byte = 0

            If Value = True Then
                Convert2Byte = byt Or BitPosn
            Else
                Convert2Byte = byt And Not BitPosn
            End If

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Set a bit in a UInt16 to 0 or 1.
    ''' </summary>
    ''' <param name="var1">UInt16 value to be modified</param>
    ''' <param name="BitPosn">Bit to be modified. 1=bit0, 2=bit1, 4=bit2 etc.</param>
    ''' <param name="value">Value to which the bit is set.</param>
    ''' <remarks></remarks>
    Public Function Convert2UInt16(ByVal var1 As UInt16, ByVal BitPosn As Integer, ByVal value As Boolean) As UInt16
        Try

            Convert2UInt16 = 0

            If value = True Then
                Convert2UInt16 = var1 Or BitPosn
            Else
                Convert2UInt16 = var1 And Not BitPosn
            End If

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Set a bit in a UInt32 to 0 or 1.
    ''' </summary>
    ''' <param name="var1">UInt32 value to be modified</param>
    ''' <param name="BitPosn">Bit to be modified. 1=bit0, 2=bit1, 4=bit2 etc.</param>
    ''' <param name="value">Value to which the bit is set.</param>
    ''' <remarks></remarks>
    Function Convert2UInt32(ByVal var1 As UInt32, ByVal BitPosn As Integer, ByVal value As Boolean) As UInt32
        Try

            Convert2UInt32 = 0

            If value = True Then
                Convert2UInt32 = var1 Or BitPosn
            Else
                Convert2UInt32 = var1 And Not BitPosn
            End If

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    Function GetIPAddress(ByVal value As String) As UInt32
        Try

            value = value.Trim

            If value.Length < 7 Then
                GetIPAddress = 0
                Exit Function
            End If

            GetIPAddress = BitConverter.ToUInt32(IPAddress.Parse(value).GetAddressBytes, 0)

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Convert a boolean value to "Y" or "N."
    ''' </summary>
    ''' <param name="value">The boolean value you want to convert.</param>
    Public Function Conv2YN(ByVal value As Boolean) As String
        Conv2YN = "N"

        Try

            If value = True Then Conv2YN = "Y"

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Strip off the TAP header in front of a byte array of message bytes.
    ''' </summary>
    ''' <param name="BytesRecd"></param>
    ''' <param name="stTAPHdr"></param>
    ''' <returns></returns>
    Public Function StripTAPHdr(ByRef BytesRecd() As Byte, ByVal stTAPHdr As MSG_HEADER_TAP) As Byte()
        Try

            Dim iHeaderSize As Integer = Runtime.InteropServices.Marshal.SizeOf(stTAPHdr)
            Dim byHeaderBytes(iHeaderSize - 1) As Byte
            Dim byMessageBytes((stTAPHdr.MsgLen - iHeaderSize) - 1) As Byte

            ' Copy over the message bytes.
            Array.Copy(BytesRecd, iHeaderSize, byMessageBytes, 0, byMessageBytes.Length)

            ' Take off the size of one message from the current message buffer.
            BytesRecd = ChopOff(BytesRecd, AddUp(byMessageBytes, byHeaderBytes))

            ' Return the message.
            Return byMessageBytes

        Catch ex As Exception
            Call ErrorLog(ex)

            ReDim StripTAPHdr(-1)
        End Try
    End Function

#Region "User Permissions"

    Public Function SetPermission(ByVal sClCd As String, _
                                  ByVal bAdvCharting As Boolean, _
                                  ByVal bAdvTerminal As Boolean, _
                                  ByVal bChartingOnly As Boolean, _
                                  ByVal bRunAlgo As Boolean, _
                                  ByVal bATSMode As Boolean) As String
        Try

            Dim iPermit As Byte = 0

            iPermit = Convert2Byte(iPermit, 1, bAdvCharting)
            iPermit = Convert2Byte(iPermit, 2, bAdvTerminal)
            iPermit = Convert2Byte(iPermit, 4, bChartingOnly)
            iPermit = Convert2Byte(iPermit, 8, bRunAlgo)
            iPermit = Convert2Byte(iPermit, 16, bATSMode)

            SetPermission = SetPermission(sClCd, iPermit)

        Catch ex As Exception
            Call ErrorLog(ex)

            SetPermission = String.Empty
        End Try
    End Function

    Public Function SetPermission(ByVal sClCd As String, ByVal iPermit As Byte) As String
        'this compresses the permission into the 16 spare places in the clear code for md5 security. 
        Try

            Dim sPrem As String = Convert.ToString(iPermit, 16).PadLeft(2, "0"c)
            Dim sbHash As System.Text.StringBuilder = New Text.StringBuilder(GetMD5Hash(sClCd))

            sbHash.Chars(2) = sPrem(0)
            sbHash.Chars(4) = sPrem(1)

            SetPermission = sbHash.ToString

        Catch ex As Exception
            Call ErrorLog(ex)

            SetPermission = String.Empty
        End Try
    End Function

    Public Function SetPermission(ByVal sClCd As String, ByVal iPermit As Int16) As String
        ' This compresses the permission into the 16 spare places in the clear code for md5 security. 
        Try
            ' Store the permission to the ClCd.
            Dim sPrem As String = Convert.ToString(iPermit, 16).PadLeft(4, "0"c)
            Dim sbHash As New Text.StringBuilder(GetMD5Hash(sClCd))

            sbHash.Chars(2) = sPrem(0)
            sbHash.Chars(4) = sPrem(1)
            sbHash.Chars(6) = sPrem(2)
            sbHash.Chars(8) = sPrem(3)

            ' Return the user's permission.
            Return sbHash.ToString
        Catch ex As Exception
            Call ErrorLog(ex)

            Return String.Empty
        End Try
    End Function

    Public Function GetPermissionByte(ByVal sClCd As String, ByVal sHash As String) As Byte
        'this method decompresses the sClCd (=sHash) which is stored in the usrTable3 to the permission for the user.
        Try
            Dim HashMD5 As String = GetMD5Hash(sClCd)
            If sHash <> HashMD5 AndAlso sHash <> "" Then
                GetPermissionByte = 0
                Exit Function
            End If

            Dim sVar As String = sHash.Chars(2) & sHash.Chars(4)
            If sVar.Trim = String.Empty Then
                GetPermissionByte = 0
                Exit Function
            End If

            GetPermissionByte = Convert.ToByte(sVar, 16)
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    Public Function GetPermissionInt16(ByVal sClCd As String, ByVal sHash As String) As Int16
        'this method decompresses the sClCd (=sHash) which is stored in the usrTable3 to the permission for the user.
        Try

            Dim HashMD5 As String = GetMD5Hash(sClCd)

            If sHash = HashMD5 Then
                GetPermissionInt16 = 0
                Exit Function
            End If

            Dim sVar As String

            'Permission is stored in 2,4,6,8.
            sVar = sHash.Chars(2) & sHash.Chars(4) & sHash.Chars(6) & sHash.Chars(8)
            GetPermissionInt16 = Convert.ToInt16(sVar, 16)

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "Date & Time Operations (Not Saved)"

    Function SecsFromMidnight(ByVal dt As DateTime) As Integer
        Try

            SecsFromMidnight = dt.Subtract(dt.Date).TotalSeconds

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    Function SecsFromMidnightToDt(ByVal iSecs As Integer) As DateTime
        Try

            SecsFromMidnightToDt = Now.Date.AddSeconds(iSecs)

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    Function SecondsFrom1970(ByVal dt As DateTime) As Integer
        Try

            If dt < DateSerial(1970, 1, 1) Then
                SecondsFrom1970 = 0
                Exit Function
            End If

            SecondsFrom1970 = DateDiff(DateInterval.Second, DateSerial(1970, 1, 1), dt)

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    Function SecondsFrom1970toDt(ByVal iSecs As Integer) As DateTime
        Try

            SecondsFrom1970toDt = DateAdd(DateInterval.Second, iSecs, DateSerial(1970, 1, 1))

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "Enumeration to string"

    Function GetEnumDesc(ByVal EnumConstant As [Enum]) As String
        Dim fi As Reflection.FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())
        Dim attr() As DescriptionAttribute = DirectCast(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
        If attr.Length > 0 Then
            Return attr(0).Description
        Else
            Return EnumConstant.ToString()
        End If
    End Function

    Function EnumVDP(ByVal typ As Type, Optional ByVal bReplUnderscoreWithSpace As Boolean = True) As clsValDescPair()

        Dim i As Integer
        Dim arrStrings() As String
        Dim arrValues() As Integer


        Try

            arrStrings = [Enum].GetNames(typ)

            If bReplUnderscoreWithSpace Then
                For i = 0 To arrStrings.Length - 1
                    arrStrings(i) = arrStrings(i).Replace("_", " ")
                Next
            End If

            arrValues = [Enum].GetValues(typ)
            ReDim EnumVDP(arrStrings.Length - 1)
            Dim arrVDP() As clsValDescPair = EnumVDP

            For i = 0 To arrStrings.Length - 1
                arrVDP(i) = New clsValDescPair(arrValues(i), arrStrings(i))
            Next

        Catch ex As Exception
            Call ErrorLog(ex)
            EnumVDP = New clsValDescPair() {}
        End Try

    End Function

    Function EnumDesc2StrArr(ByVal typ As Type, Optional ByVal bReplUnderscoreWithSpace As Boolean = True) As String()

        EnumDesc2StrArr = New String() {}
        Dim i As Integer


        Try

            EnumDesc2StrArr = [Enum].GetNames(typ)

            If bReplUnderscoreWithSpace Then
                Dim arrNames() As String = EnumDesc2StrArr
                For i = 0 To arrNames.Length - 1
                    arrNames(i) = arrNames(i).Replace("_", " ")
                Next
            End If

            Return EnumDesc2StrArr

        Catch ex As Exception
            Call ErrorLog(ex)
            Return EnumDesc2StrArr
        End Try

    End Function

    Function EnumKey2StrArr(ByVal typ As Type, Optional ByVal bReplUnderscoreWithSpace As Boolean = True) As Integer()

        'assumes that your enum type is primarily integer.
        EnumKey2StrArr = New Integer() {}

        Try
            'the Key for combobox.
            EnumKey2StrArr = [Enum].GetValues(typ)

        Catch ex As Exception
            Call ErrorLog(ex)
        End Try

    End Function

#End Region

End Module
