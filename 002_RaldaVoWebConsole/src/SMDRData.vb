' Opens an ADO connection to a Jet database whose folder comes from the registry, and formats
' query results and dates for callers. Callers create an instance, call InitRecordNavigation to
' open cnnConnection, run queries on it and close it themselves.
Imports System
Imports System.Data
Imports System.Math
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports Microsoft.Win32

Public Class SMDRData

#Region "Declare Connection"
    
    ''' <summary>
    ''' Field initializers run in declaration order, so dbFile is set before the connection string
    ''' below is built from it.
    ''' </summary>
    Private dbFile As String = GetAppPathFromRegistry() & "\db1.mdb"

    Private MSDE_CONNECTION_STRING As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbFile & ";"
    Private HasConnected As Boolean = False

    ' Declare New SQL connection to hold data
    ' and the reader used to access the Resultset
    Public WithEvents cnnConnection As New ADODB.Connection

#End Region

    Private pExtension
    Private pDate
    Private pTrunk
    Private pDial
    Private pDuration
    Private pCode

    Public Sub New()
    End Sub

    Private Function getDBPathFromINI() As String
        With New IniFileReader(System.Environment.GetEnvironmentVariable("windir") & "\focus.ini")
            getDBPathFromINI = .GetIniValue("application", "path")
        End With
    End Function
    
    Public Function getDataSetFromRS(ByVal rsResult As ADODB.Recordset, ByVal sTable As String) As DataSet
        getDataSetFromRS = New DataSet("Recordset")
        
        With New OleDb.OleDbDataAdapter
            .Fill(getDataSetFromRS, rsResult, sTable)
        End With
    End Function
    
    Function InitRecordNavigation() As String
        ' HasConnected keeps a second call on the same instance from reopening a connection it
        ' already opened.
        If Not HasConnected Then
            Dim ConnectLoop As Boolean = True
            Dim ConnectAttempts As Integer = 0
            While ConnectLoop
                Try
                    cnnConnection.ConnectionTimeout = 20
                    cnnConnection.Open(MSDE_CONNECTION_STRING)

                    ' 1 is ADO's open state; any other state is counted as a failed attempt.
                    If cnnConnection.State <> 1 Then
                        Throw New Exception("Connection failed.")
                    End If

                    ConnectLoop = False
                    HasConnected = True
                Catch ex As Exception
                    ' Don't display, this loop will try several times before giving up
                    ConnectAttempts += 1
                    ' After five failed attempts the loop stops without raising, and the method
                    ' returns with the connection not open and HasConnected still False.
                    If ConnectAttempts >= 5 Then
                        ConnectLoop = False
                    End If
                End Try
            End While
        End If
        
    End Function
    
    ''' <summary>A date as a Jet #date# literal reads it: month first, whatever the server's culture.</summary>
    Public Shared Function JetDate(ByVal value As Date) As String
        ' The invariant culture also keeps the slash separator: day 5 of month 3 gives 03/05
        ' followed by the four-digit year.
        Return value.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function GetAppPathFromRegistry() As String
        Dim regKey As RegistryKey
        
        ' Opened read-only under HKEY_LOCAL_MACHINE; AppStartPath is the folder that db1.mdb is
        ' appended to.
        regKey = Registry.LocalMachine.OpenSubKey("Software\Focus", False)
        Return regKey.GetValue("AppStartPath")
    End Function


End Class
