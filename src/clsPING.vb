' Sends one ICMP echo request through the Windows ICMP.DLL functions and reports the outcome as a
' number and a message. The string overload resolves a host name through DNS and passes the first
' address to the IPAddress overload. That overload opens an ICMP handle, sends a one-character
' payload, reads the status and round-trip time from the reply structure, and closes the handle.
' EvaluatePingResponse turns the reply status into readable text. Results reach the caller through
' the return value and the ByRef Reply and RoundTrip arguments.
Option Strict On
Option Explicit On

Imports System
Imports System.Net
Imports System.Runtime.InteropServices


Public Class clsPING
    Declare Auto Function IcmpCreateFile Lib "ICMP.DLL" () As IntPtr 'A HANDLE
    Declare Auto Function IcmpCloseHandle Lib "ICMP.DLL" (ByVal IcmpHandle As IntPtr) As Integer
    ''' <summary>
    ''' Returns the number of replies stored in ReplyBuffer, so zero means no usable reply. The
    ''' reply structure is filled in place, and ReplySize must match its marshaled size.
    ''' </summary>
    Declare Auto Function IcmpSendEcho Lib "ICMP.DLL" (ByVal IcmpHandle As IntPtr, ByVal DestinationAddress As Integer, ByVal RequestData As String, ByVal RequestSize As Integer, ByRef RequestOptions As ICMP_OPTIONS, ByRef ReplyBuffer As ICMP_ECHO_REPLY, ByVal ReplySize As Integer, ByVal Timeout As Integer) As Integer

    ''' <summary>
    ''' ICMP_SUCCESS is a Long while the status codes are Integer; comparisons still work because
    ''' the Integer operand widens to Long.
    ''' </summary>
    Private Const ICMP_SUCCESS As Long = 0
    Private Const ICMP_STATUS_BUFFER_TO_SMALL As Integer = &H2AF9
    Private Const ICMP_STATUS_DESTINATION_NET_UNREACH As Integer = &H2AFA
    Private Const ICMP_STATUS_DESTINATION_HOST_UNREACH As Integer = &H2AFB
    Private Const ICMP_STATUS_DESTINATION_PROTOCOL_UNREACH As Integer = &H2AFC
    Private Const ICMP_STATUS_DESTINATION_PORT_UNREACH As Integer = &H2AFD
    Private Const ICMP_STATUS_NO_RESOURCE As Integer = &H2AFE
    Private Const ICMP_STATUS_BAD_OPTION As Integer = &H2AFF
    Private Const ICMP_STATUS_HARDWARE_ERROR As Integer = &H2B00
    Private Const ICMP_STATUS_LARGE_PACKET As Integer = &H2B01
    Private Const ICMP_STATUS_REQUEST_TIMED_OUT As Integer = &H2B02
    Private Const ICMP_STATUS_BAD_REQUEST As Integer = &H2B03
    Private Const ICMP_STATUS_BAD_ROUTE As Integer = &H2B04
    Private Const ICMP_STATUS_TTL_EXPIRED_TRANSIT As Integer = &H2B05
    Private Const ICMP_STATUS_TTL_EXPIRED_REASSEMBLY As Integer = &H2B06
    Private Const ICMP_STATUS_PARAMETER As Integer = &H2B07
    Private Const ICMP_STATUS_SOURCE_QUENCH As Integer = &H2B08
    Private Const ICMP_STATUS_OPTION_TOO_BIG As Integer = &H2B09
    Private Const ICMP_STATUS_BAD_DESTINATION As Integer = &H2B0A
    Private Const ICMP_STATUS_NEGOTIATING_IPSEC As Integer = &H2B18
    Private Const ICMP_STATUS_GENERAL_FAILURE As Integer = &H2B32

    ''' <summary>
    ''' Sequential layout keeps the fields in declared order so the marshaler matches the native
    ''' options structure byte for byte.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> Public Structure ICMP_OPTIONS
        Public Ttl As Byte
        Public Tos As Byte
        Public Flags As Byte
        Public OptionsSize As Byte
        Public OptionsData As IntPtr 'Pointer to DWORD
    End Structure

    ''' <summary>
    ''' The fixed 250-character ANSI Data field gives the marshaled structure room for echoed data,
    ''' and Marshal.SizeOf counts it when the reply size is passed.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> Public Structure ICMP_ECHO_REPLY
        Public Address As Integer
        Public Status As Integer
        Public RoundTripTime As Integer
        Public DataSize As Short
        Public Reserved As Short
        Public DataPtr As IntPtr 'Pointer to Data
        Public Options As ICMP_OPTIONS
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=250)> Public Data As String
    End Structure

    ''' <summary>
    ''' Dns throws if the name does not resolve, and indexing AddressList(0) throws if the list is
    ''' empty. The resolved address stays in the caller's IP because the other overload receives it
    ''' ByVal.
    ''' </summary>
    Public Function Ping(ByVal sIP As String, Optional ByRef IP As IPAddress = Nothing, Optional ByRef Reply As String = "", Optional ByRef RoundTrip As Integer = 0) As Integer
        ' Just send the IP address to the IP version of this function after converting
        IP = System.Net.Dns.GetHostByName(sIP).AddressList(0)
        Return Ping(IP, Reply, RoundTrip)
    End Function

    Public Function Ping(ByVal IP As IPAddress, Optional ByRef Reply As String = "", Optional ByRef RoundTrip As Integer = 0) As Integer
        Dim lPort As IntPtr, lAddress As Integer, lReturnVal As Integer
        Dim PingOptions As New ICMP_OPTIONS
        Dim PingReply As New ICMP_ECHO_REPLY
        ' Zero is the failure result and stays unless a successful reply is seen.
        Ping = 0

        ' NOTE: clsPING should usually be used with a Try/Catch block in case anything fails like a
        '       domain could not be found because it does not resolve properly.
        lPort = IcmpCreateFile()
        lAddress = BitConverter.ToInt32(IP.GetAddressBytes(), 0)
        Dim sDataToSend As String = "x"
        PingOptions.Ttl = 255
        ' Payload length is 1, the TTL is 255, and the timeout is 300 milliseconds.
        lReturnVal = IcmpSendEcho(lPort, lAddress, sDataToSend, sDataToSend.Length, PingOptions, PingReply, Marshal.SizeOf(PingReply), 300)
        ' Reply and RoundTrip are set even when the ping fails, so callers always receive a status
        ' text.
        Reply = EvaluatePingResponse(PingReply.Status)
        RoundTrip = PingReply.RoundTripTime

        ' A reply must both arrive and carry success status. A 0 ms round trip returns 1 so that
        ' it differs from the failure value 0, while a 12 ms round trip returns 12.
        If lReturnVal <> 0 AndAlso PingReply.Status = ICMP_SUCCESS Then
            If RoundTrip = 0 Then
                Ping = 1
            Else
                Ping = RoundTrip
            End If
        End If

        ' The handle from IcmpCreateFile is released here on every path that reaches this line.
        IcmpCloseHandle(lPort)
        lPort = Nothing
        IP = Nothing
        PingOptions = Nothing
        PingReply = Nothing
    End Function

    ''' <summary>
    ''' Any status not listed, including values from other sources, falls to Case Else.
    ''' </summary>
    Public Function EvaluatePingResponse(ByVal PingResponse As Long) As String
        Select Case PingResponse
            Case ICMP_SUCCESS
                Return "Success!"
            Case ICMP_STATUS_BUFFER_TO_SMALL
                Return "Buffer Too Small"
            Case ICMP_STATUS_DESTINATION_NET_UNREACH
                Return "Destination Net Unreachable"
            Case ICMP_STATUS_DESTINATION_HOST_UNREACH
                Return "Destination Host Unreachable"
            Case ICMP_STATUS_DESTINATION_PROTOCOL_UNREACH
                Return "Destination Protocol"
            Case ICMP_STATUS_DESTINATION_PORT_UNREACH
                Return "Destination Port Unreachable"
            Case ICMP_STATUS_NO_RESOURCE
                Return "No Resources"
            Case ICMP_STATUS_BAD_OPTION
                Return "Bad Option"
            Case ICMP_STATUS_HARDWARE_ERROR
                Return "Hardware Error"
            Case ICMP_STATUS_LARGE_PACKET
                Return "Packet Too Big"
            Case ICMP_STATUS_REQUEST_TIMED_OUT
                Return "Request Timed Out"
            Case ICMP_STATUS_BAD_REQUEST
                Return "Bad Request"
            Case ICMP_STATUS_BAD_ROUTE
                Return "Bad Route"
            Case ICMP_STATUS_TTL_EXPIRED_TRANSIT
                Return "TimeToLive Expired Transit"
            Case ICMP_STATUS_TTL_EXPIRED_REASSEMBLY
                Return "TimeToLive Expired Reassembly"
            Case ICMP_STATUS_PARAMETER
                Return "Parameter Problem"
            Case ICMP_STATUS_SOURCE_QUENCH
                Return "Source Quench"
            Case ICMP_STATUS_OPTION_TOO_BIG
                Return "Option Too Big"
            Case ICMP_STATUS_BAD_DESTINATION
                Return "Bad Destination"
            Case ICMP_STATUS_NEGOTIATING_IPSEC
                Return "Negotiating IPSEC"
            Case ICMP_STATUS_GENERAL_FAILURE
                Return "General Failure"
            Case Else
                Return "Unknown Response"
        End Select
    End Function

End Class
