Imports System.IO.Ports

''' <summary>
''' The serial port the collector reads SMDR records from, with the settings from focus.ini. Port n
''' opens the port named "COMn"; on Linux that name is a path, relative to the working folder, so a
''' link named COM1 there leads to the device.
''' </summary>
Public Class Rs232
    Public Port As Integer
    Public BaudRate As Integer = 9600
    Public DataBit As Integer = 8
    ''' <summary>The index in the settings' parity list: None, Even, Odd, Mark, Space.</summary>
    Public Parity As Integer
    Public StopBit As Integer = 1
    Public BufferSize As Integer = 4096
    ''' <summary>The bytes of the last Read.</summary>
    Public InputStream As New Collections.Generic.List(Of Byte)
    Private m_Port As SerialPort

    Public Sub Open()
        m_Port = New SerialPort("COM" & Port, BaudRate, Choose(Parity + 1, IO.Ports.Parity.None, IO.Ports.Parity.Even, IO.Ports.Parity.Odd, IO.Ports.Parity.Mark, IO.Ports.Parity.Space), DataBit, StopBit)
        m_Port.ReadBufferSize = BufferSize
        m_Port.ReadTimeout = 100
        m_Port.Open()
    End Sub

    ''' <summary>Reads up to count bytes; returns how many were read, or -1 when none came in time.</summary>
    Public Function Read(ByVal count As Integer) As Integer
        Dim buffer(count - 1) As Byte
        Try
            Read = m_Port.Read(buffer, 0, count)
        Catch ex As TimeoutException
            Return -1
        End Try
        InputStream.Clear()
        InputStream.AddRange(buffer.Take(Read))
    End Function

    Public Sub Close()
        If Not m_Port Is Nothing Then m_Port.Close()
    End Sub
End Class
