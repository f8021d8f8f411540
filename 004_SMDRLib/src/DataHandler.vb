' Parses fixed-position call-detail lines from a phone switch and stores each one as a row in the
' SMDR table of a local Access database over an ADODB connection. The constructor opens the
' connection and keeps retrying until it succeeds. getParamBySwitch must run before any message is
' parsed, because it fills the shared field-position arrays from a per-manufacturer .inf file.
' setSMDR or SetSMDR_DJM then slice a message with those positions, escape the pieces and execute
' one INSERT. The class also copies an ADODB recordset into a DataSet and appends text to a log
' file.
Imports System.IO
Imports System.Data.OleDb
Public Class DataHandler
    Private HasConnected As Boolean = False
    ''' <summary>
    ''' Declared before strINI and the connection string, so the install path is already read when
    ''' their initializers build paths from it.
    ''' </summary>
    Dim strStartup As String = GetAppPathFromRegistry()
    Public WithEvents cnnConnection As ADODB.Connection = New ADODB.Connection
    ''' <summary>
    ''' Each array holds a start|length pair read as text, so Mid(message, p(0), p(1)) with "5|3"
    ''' takes three characters from the fifth position.
    ''' </summary>
    Private pExtension, pDate, pTrunk, pDial, pDuration, pCode As Object
    Dim strLogFile As String = "client.log"
    Dim strINI As String = strStartup & "\focus.ini"
    Dim MSDE_CONNECTION_STRING As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strStartup & "\db1.mdb;"


    Private Function GetAppPathFromRegistry() As String
        Dim AppPathReg As Microsoft.Win32.RegistryKey
        AppPathReg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Focus", False)
        Return AppPathReg.GetValue("AppStartPath")
    End Function


    ''' <summary>
    ''' The OleDbDataAdapter.Fill overload for ADO recordsets copies the rows into a table named
    ''' sTable inside a DataSet named "Recordset".
    ''' </summary>
    Public Function getDataSetFromRS(ByVal rsResult As ADODB.Recordset, ByVal sTable As String) As DataSet
        Dim oDS As New DataSet("Recordset")
        Dim oDA As New OleDbDataAdapter()
        oDA.Fill(oDS, rsResult, sTable)
        Return oDS
    End Function


    Public Function setSMDR(ByVal message As String, ByVal switch As String) As Object
        If message = "" Then Return Nothing
        ' Lines shorter than 20 characters are dropped without inserting anything.
        If Len(message) < 20 Then Return Nothing
        Dim Dial, [Type] As String
        Try
            'Build SQL expression
            Dim Expr As String = "INSERT INTO SMDR (smdrDate,smdrExtension, smdrTrunk, smdrDial, smdrDuration, smdrCode, smdrType) VALUES ("
            Expr = Expr & "'" & SqlText(Mid(message, pDate(0), pDate(1))) & "', "
            Expr = Expr & "'" & SqlText(Trim(Mid(message, pExtension(0), pExtension(1)))) & "', "
            Dial = Trim(Mid(message, pDial(0), pDial(1)))
            Expr = Expr & "'" & SqlText(Trim(Mid(message, pTrunk(0), pTrunk(1)))) & "', "
            Expr = Expr & "'" & SqlText(Replace(Dial, "<I>", "")) & "',"
            Expr = Expr & ConvertDurationToMinutes(Mid(message, pDuration(0), pDuration(1))) & ","
            Expr = Expr & "'" & SqlText(Mid(message, pCode(0), pCode(1))) & "',"
            'Append new record
            If switch = "PANASONIC" Then
                [Type] = "O"
                If InStr(Dial, "<I") > 0 Then
                    [Type] = "I"
                End If
            Else
                [Type] = Left(message, 1)
            End If
            Expr = Expr & "'" & SqlText([Type]) & "'"
            Expr += ")"
            cnnConnection.Execute(Expr)
        Catch e As Exception

        End Try
    End Function

    Public Sub SetSMDR_DJM(ByVal message As String)

        Dim Dial, [Type], Code As String
        Try
            'Build SQL expression
            Dim Expr As String = "INSERT INTO SMDR (smdrDate,smdrExtension, smdrTrunk, smdrDial, smdrDuration, smdrCode, smdrType) VALUES ("
            Expr = Expr & "'" & SqlText(Mid(message, pDate(0), pDate(1))) & "', "
            Expr = Expr & "'" & SqlText(Mid(message, pExtension(0), pExtension(1))) & "', "
            Dial = Trim(Mid(message, pDial(0), pDial(1)))
            ' The last two characters of the dial field are the code. For example, "555123401"
            ' gives code "01" and dial "5551234".
            Code = Right(Dial, 2)
            Dial = Left(Dial, Len(Dial) - 2)
            ' For an incoming dial, the code is cleared and ten characters from column 79 are
            ' added to the dial text instead.
            If InStr(Dial, "I") > 0 Then
                Dial = Dial & " " & Mid(message, 79, 10)
                Code = ""
            End If
            Expr = Expr & "'" & SqlText(Mid(message, pTrunk(0), pTrunk(1))) & "', "
            Expr = Expr & "'" & SqlText(Dial) & "',"
            Expr = Expr & ConvertDurationToMinutes(Mid(message, pDuration(0), pDuration(1))) & ","
            Expr = Expr & "'" & SqlText(Code) & "',"
            'Append new record
            [Type] = Left(message, 1)
            Expr = Expr & "'" & SqlText([Type]) & "'"
            Expr += ")"
            cnnConnection.Execute(Expr)
        Catch e As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a value can sit inside the quoted literals of the INSERT
    ''' text.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    Private Function ConvertDurationToMinutes(ByVal message As String) As Double
        If message = "" Then Return 0

        ' An apostrophe separator is read as a colon, so "00'02'30" becomes 0*3600 + 2*60 + 30 =
        ' 150 seconds, which is 2.5 minutes.
        message = message.Replace("'", ":")
        Dim nDuration As Decimal
        Dim arrDur As Object
        Try
            arrDur = Split(message, ":")
            nDuration = CInt(arrDur(0)) * 3600
            nDuration += CInt(arrDur(1)) * 60
            nDuration += CInt(arrDur(2))
            nDuration = nDuration / 60
        Catch e As Exception
            nDuration = 0
        End Try

        Return Math.Round(nDuration, 2)
    End Function

    Private Function retNumeric(ByVal InVal As String) As Integer
        If IsNumeric(InVal) = True Then Return CInt(InVal)
        Dim nLen As Integer = InVal.Length - 1
        Dim sOutVal As String
        For i As Integer = 0 To nLen
            ' Keeps only the digit characters, so "a1b2" becomes "12", which returns 12.
            If IsNumeric(InVal(i)) = True Then sOutVal &= InVal(i)
        Next
        Return CInt(Int(sOutVal))
    End Function

    Public Function getParamBySwitch(ByVal message As String, ByVal manufacturer As String, ByVal switch As String) As String
        ' Reads the section named by switch from <install path>\<manufacturer>.inf. Each key's
        ' value is split on "|" into a start and a length.
        Dim myIniReader As IniFileReader = New IniFileReader((strStartup & "\" & manufacturer & ".inf"))
        pExtension = Split(myIniReader.GetIniValue(switch, "Extension"), "|")
        pDate = Split(myIniReader.GetIniValue(switch, "Date"), "|")
        pTrunk = Split(myIniReader.GetIniValue(switch, "CO"), "|")
        pDial = Split(myIniReader.GetIniValue(switch, "Dial"), "|")
        pDuration = Split(myIniReader.GetIniValue(switch, "Duration"), "|")
        pCode = Split(myIniReader.GetIniValue(switch, "Code"), "|")
        myIniReader = Nothing
    End Function


    Public Function InitRecordNavigation() As String
        'Open Database
        If HasConnected = False Then
            Dim bIsConnecting As Boolean = True
            While bIsConnecting
                Try
                    cnnConnection.ConnectionTimeout = 20
                    cnnConnection.Open(MSDE_CONNECTION_STRING)
                    ' State 1 is the ADO value for an open connection.
                    If cnnConnection.State <> 1 Then
                        Throw New Exception("Connection failed.")
                    End If
                    bIsConnecting = False
                    HasConnected = True
                Catch ex As Exception
                    'doing nothing here, just trying to connect again in 5 seconds
                    System.Threading.Thread.Sleep(5000)
                End Try
            End While

        End If

    End Function
    Public Function WriteToLogFile(ByVal message As String)
        'log file writing
        Dim sW As New StreamWriter(strLogFile, True)
        sW.Write(message)
        sW.Close()
    End Function

    Public Sub New()
        Try
            InitRecordNavigation()
        Catch ex As Exception
            MsgBox("Error Connecting To Database. Please contact support, support@helpdesk.example")
        End Try
    End Sub


End Class

Enum IniItemTypeEnum
    GetKeys
    GetValues
    GetKeysAndValues
End Enum
