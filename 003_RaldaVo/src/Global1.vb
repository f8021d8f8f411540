' Holds process-wide settings and connection state in public module fields shared by the rest of
' the program, and provides a check that a string is a dotted four-part IPv4 address.
Imports System.Data.SqlClient

Module Global1
    Public winPath As String = System.Environment.GetEnvironmentVariable("windir")
    Public strStartup As String = System.Windows.Forms.Application.StartupPath
    ''' <summary>
    ''' Built from the startup folder, so a StartupPath of C:\App gives C:\App\focus.ini.
    ''' </summary>
    Public strINI As String = strStartup & "\focus.ini"

    Public blnrestart As Boolean
    Public strReport As String = "EXT"
    Public LogToFile As Boolean = True

    Public IsConnected As Boolean
    Public Manufacturer As String
    Public Model As String
    Public Demo As Boolean
    Public SerialNumber As String
    Public DaysLeft As Integer
    Public strCOM As String
    Public rptSQL As String
    Public rptComment As String
    Public WebPort As Integer

    Public Function IsIP(ByVal TestAddress As String) As Boolean
        Dim C As String, D As Long, Octet As Long

        IsIP = False
        ' With too few dots, a later Left or Mid gets a negative length and throws, which lands
        ' here and returns False.
        On Error GoTo Validip_Failed
        If Left(TestAddress, 1) = "." Then Exit Function
        If Right(TestAddress, 1) = "." Then Exit Function
        If InStr(TestAddress, "..") > 0 Then Exit Function

        ' Only digits and dots pass, so no octet can be negative.
        For D = 1 To Len(TestAddress)
            C = Mid(TestAddress, D, 1)
            If C <> "." Then
                If Asc(C) > Asc("9") Or Asc(C) < Asc("0") Then Exit Function
            End If
        Next D

        D = InStr(1, TestAddress, ".", CompareMethod.Text) 'first delimit
        Dim E As Long = InStr(D + 1, TestAddress, ".", CompareMethod.Text) 'second delimit
        Dim F As Long = InStr(E + 1, TestAddress, ".", CompareMethod.Text) 'third delimit
        If InStr(F + 1, TestAddress, ".", CompareMethod.Text) <> 0 Then Exit Function 'make sure that there is no fourth delimit

        Octet = Val(Left(TestAddress, D - 1))
        If Octet > 255 Or Octet < 0 Then Exit Function
        Octet = Val(Mid(TestAddress, D + 1, E - D - 1))
        If Octet > 255 Or Octet < 0 Then Exit Function
        Octet = Val(Mid(TestAddress, E + 1, F - E - 1))
        If Octet > 255 Or Octet < 0 Then Exit Function
        ' Val also accepts leading zeros, so "010" counts as 10.
        Octet = Val(Right(TestAddress, Len(TestAddress) - F))
        If Octet > 255 Or Octet < 0 Then Exit Function
        IsIP = True
        Exit Function
Validip_Failed:
    End Function
End Module
