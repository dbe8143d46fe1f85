' Defines packed, sequential structures for marshalling message headers to and from raw bytes;
' integer fields hold network (big-endian) byte order, and properties convert them to and from
' host order.
Imports System.Runtime.InteropServices
Public Module mdlTAPStructure
    ''' <summary>
    ''' With Pack:=1 there is no padding, so the layout is 2 + 4 + 16 = 22 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1, CharSet:=CharSet.Ansi)> Public Structure MSG_HEADER_TAP
        Public _MsgLen As Short
        Public _SeqenceNumber As Integer
        ''' <summary>
        ''' Marshalled inline as exactly 16 bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16)> Public ChkSumMd5Data As Byte()

        Public Property MsgLen() As Int16
            Get
                ' For example, stored bytes 00 2A read on a little-endian host yield 42.
                Return Net.IPAddress.NetworkToHostOrder(Me._MsgLen)
            End Get
            Set(value As Int16)
                Me._MsgLen = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property
        Public Property SeqenceNumber() As Int32
            Get
                Return Net.IPAddress.NetworkToHostOrder(Me._SeqenceNumber)
            End Get
            Set(value As Int32)
                Me._SeqenceNumber = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure
    ''' <summary>
    ''' Pack:=2 caps field alignment at 2 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure INVITATION_MESSAGE
        <MarshalAs(UnmanagedType.Struct)> Public MsgHeader As MSG_HDR_NC
        ''' <summary>
        ''' Holds the count in network order, so read and write it through InvitationCount.
        ''' </summary>
        Public _InvitationCount As Short

        Public Property InvitationCount() As Int16
            Get
                Return Net.IPAddress.NetworkToHostOrder(Me._InvitationCount)
            End Get
            Set(value As Int16)
                Me._InvitationCount = Net.IPAddress.HostToNetworkOrder(value)
            End Set
        End Property

    End Structure



End Module
