Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Partial Public Class RptSK2415_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

End Class
