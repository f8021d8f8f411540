Partial Public Class ACD_REPORTING
End Class
