' Stand-in for the DotNetWinPcap capture library, which no registry serves: it lists the capture
' interfaces and hands on each frame that SharpPcap captures over libpcap.
Imports System.Runtime.InteropServices
Imports SharpPcap
Imports SharpPcap.LibPcap

Public Class WinpCap
    Private mDevice As LibPcapLiveDevice
    Private mThread As Threading.Thread
    Private mListening As Boolean
    Private mReadTimeout As Integer

    Public Event OnReceivePacket(sender As Object, p As PacketHeader, ptData() As Byte)

    Public Shared Function FindAllDevs() As List(Of Device)
        Dim lDevices As New List(Of Device)
        For Each lDevice As LibPcapLiveDevice In LibPcapLiveDeviceList.[New]()
            lDevices.Add(New Device(lDevice.Name))
        Next
        Return lDevices
    End Function

    ' pSource is "rpcap://" followed by the device name; pFlags 1 asks for promiscuous mode.
    Public Sub Open(pSource As String, pSnapLength As Integer, pFlags As Integer, pReadTimeout As Integer)
        mDevice = LibPcapLiveDeviceList.[New]()(pSource.Replace("rpcap://", ""))
        mDevice.Open(New DeviceConfiguration With {.Snaplen = pSnapLength, .Mode = CType(pFlags, DeviceModes), .ReadTimeout = pReadTimeout})
        ' A blocking read may wait for ever on a quiet interface, so the listener polls instead.
        mDevice.NonBlockingMode = True
        mReadTimeout = pReadTimeout
    End Sub

    Public Sub StartListen()
        mListening = True
        mThread = New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        mThread.Start()
    End Sub

    Public Sub StopListen()
        mListening = False
        mThread.Join()
        mDevice.Close()
    End Sub

    Private Sub Listen()
        Dim lHeader, lData As IntPtr
        While mListening
            If mDevice.GetNextPacketPointers(lHeader, lData) = 1 Then
                Dim ltData(CInt(PcapHeader.FromPointer(lHeader, mDevice.TimestampResolution).CaptureLength) - 1) As Byte
                Marshal.Copy(lData, ltData, 0, ltData.Length)
                RaiseEvent OnReceivePacket(Me, New PacketHeader, ltData)
            Else
                Threading.Thread.Sleep(mReadTimeout)
            End If
        End While
    End Sub
End Class

Public Class Device
    Public ReadOnly Property Name As String

    Public Sub New(pName As String)
        Name = pName
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class

' Handed with each frame; the program reads none of its members.
Public Class PacketHeader
End Class
