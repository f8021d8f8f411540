' Exercises SMDRLib.DataHandler against its database through the handler's own connection. The
' parsing tests load a switch definition with getParamBySwitch before feeding raw call records to
' setSMDR or SetSMDR_DJM, then read the SMDR table back. Other tests cover a parameterised query
' on Users, turning a recordset into a DataSet, and appends to client.log.
Imports Xunit

Public Class DataHandlerTests
    ''' <summary>
    ''' Fixed-width sample: date and time, extension 101, trunk 01, the &lt;I&gt; marker, dial
    ''' 5551234, duration 00:02'30 and code 1234; the tests build their variants from it with
    ''' Replace and Mid.
    ''' </summary>
    Const Record As String = "12/15/2026 10:30 101 01 <I>5551234           00:02'30 1234"
    Private ReadOnly folder As String = AppFolder.Create()
    Private ReadOnly handler As New SMDRLib.DataHandler

    ''' <summary>
    ''' The caller's clause is appended to a full select on SMDR, so an empty string returns every
    ''' stored row.
    ''' </summary>
    Private Function Rows(ByVal where As String) As ADODB.Recordset
        Return handler.cnnConnection.Execute("SELECT * FROM SMDR " & where)
    End Function

    <Fact>
    Public Sub RecordParsedByTheSwitchDefinitionIsStoredAndFoundByItsDay()
        Environment.CurrentDirectory = IO.Path.GetTempPath()
        handler.getParamBySwitch("", "PANASONIC", "KX-TDA100")
        handler.setSMDR(Record, "PANASONIC")

        Dim day As ADODB.Recordset = Rows("WHERE smdrDate >= #12/15/2026 00:00:00# AND smdrDate <= #12/15/2026 23:59:59#")
        Assert.False(day.EOF)
        Assert.Equal("12/15/2026 10:30", day("smdrDate").Value)
        Assert.Equal("101", day("smdrExtension").Value)
        Assert.Equal("01", day("smdrTrunk").Value)
        Assert.Equal("5551234", day("smdrDial").Value)
        ' 2 minutes 30 seconds become 2.5, so the duration is expected in minutes.
        Assert.Equal(2.5, day("smdrDuration").Value)
        Assert.Equal("1234", day("smdrCode").Value)
        Assert.Equal("I", day("smdrType").Value)
        ' No row falls on the previous day, so the record was stored under exactly one date.
        Assert.True(Rows("WHERE smdrDate <= #12/14/2026 23:59:59#").EOF)
    End Sub

    <Fact>
    Public Sub ShortEmptyAndBadDurationRecords()
        handler.getParamBySwitch("", "PANASONIC", "KX-TDA100")
        handler.setSMDR("", "PANASONIC")
        handler.setSMDR("12/15/2026 10:30", "PANASONIC")
        ' An empty line and one holding only the date and time are both expected to store nothing.
        Assert.True(Rows("").EOF)

        ' Without the <I> marker the type is expected to be O, and the unreadable minutes are
        ' expected to give a duration of 0.
        handler.setSMDR(Replace(Record, "<I>", "   ").Replace("00:02'30", "00:xx'30"), "PANASONIC")
        ' With NEC the first character, which replaces the first digit of the date, is expected as
        ' the type.
        handler.setSMDR("X" & Mid(Record, 2), "NEC")
        ' Ordering by type puts O before X, which fixes the order of the checks below.
        Dim stored As ADODB.Recordset = Rows("ORDER BY smdrType")
        Assert.Equal("O", stored("smdrType").Value)
        Assert.Equal(0.0, stored("smdrDuration").Value)
        stored.MoveNext()
        Assert.Equal("X", stored("smdrType").Value)
        Assert.Equal(2.5, stored("smdrDuration").Value)
    End Sub

    <Fact>
    Public Sub DjmParserSplitsTheAccountCodeFromTheDial()
        handler.getParamBySwitch("", "PANASONIC", "KX-TDA100")
        ' Digits after the seven-digit dial, 77 here, are expected to become the account code.
        handler.SetSMDR_DJM("O" & Mid(Replace(Record, "<I>5551234  ", "555123477   "), 2))
        ' A one-digit dial is expected to store nothing, so only one row should remain.
        handler.SetSMDR_DJM("O" & Mid(Replace(Record, "<I>5551234  ", "7           "), 2))
        Dim stored As ADODB.Recordset = Rows("")
        Assert.Equal("5551234", stored("smdrDial").Value)
        Assert.Equal("77", stored("smdrCode").Value)
        Assert.Equal("O", stored("smdrType").Value)
        stored.MoveNext()
        Assert.True(stored.EOF)
    End Sub

    <Fact>
    Public Sub ParameterisedCommandAndDataSetFromRecordset()
        Dim command As New ADODB.Command
        command.ActiveConnection = handler.cnnConnection
        command.CommandText = "SELECT * FROM Users WHERE UserID = ? AND Password = ?"
        command.Parameters.Append(command.CreateParameter("UserID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 5, "admin"))
        command.Parameters.Append(command.CreateParameter("Password", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 5, "admin"))
        ' The ? markers bind by position, in the order the parameters are appended.
        Assert.Equal(1L, command.Execute().Fields("Level").Value)

        Dim users As DataSet = handler.getDataSetFromRS(handler.cnnConnection.Execute("SELECT UserID FROM Users ORDER BY UserID"), "Users")
        Assert.Equal(2, users.Tables("Users").Rows.Count)
        ' Rows keep the ORDER BY, so INSTALLER is expected first of the two users.
        Assert.Equal("INSTALLER", users.Tables("Users").Rows(0)("UserID"))
    End Sub

    <Fact>
    Public Sub LogLinesAreAppendedInTheWorkingFolder()
        handler.WriteToLogFile("#one" & vbCrLf)
        handler.WriteToLogFile("#two" & vbCrLf)
        ' WriteToLogFile adds no line break of its own; each call appends its text exactly as
        ' given.
        Assert.Equal("#one" & vbCrLf & "#two" & vbCrLf, IO.File.ReadAllText(IO.Path.Combine(folder, "client.log")))
    End Sub
End Class
