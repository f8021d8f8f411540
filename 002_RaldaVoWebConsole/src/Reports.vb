Imports CrystalDecisions.CrystalReports.Engine

''' <summary>The call report grouped by extension.</summary>
Public Class ByExtReport1
    Inherits ReportClass

    Public Sub New()
        MyBase.New("Calls By Extension", Function(row) "Extension " & row("smdrExtension"))
    End Sub
End Class

''' <summary>The call report grouped by the day of the call.</summary>
Public Class ByDateReport1
    Inherits ReportClass

    Public Sub New()
        MyBase.New("Calls By Date", Function(row) Format(CDate(row("smdrDate")), "yyyy-MM-dd"))
    End Sub
End Class

''' <summary>The call report grouped by account code.</summary>
Public Class ByAcctReport1
    Inherits ReportClass

    Public Sub New()
        MyBase.New("Calls By Account Code", Function(row) "Account " & row("smdrCode"))
    End Sub
End Class
