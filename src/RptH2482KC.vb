Public Class RptH2482KC
    Inherits GrapeCity.ActiveReports.SectionReport

End Class
