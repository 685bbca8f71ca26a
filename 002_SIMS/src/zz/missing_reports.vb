' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class AdvancedReportSettings : Inherits Form : End Class
Public Class Batch_Print : Inherits Form : End Class
Public Class BookletCoverOptions : Inherits Form : End Class
Public Class OtherSettings : Inherits Form : End Class
Public Class Print_Class_List : Inherits Form : End Class
Public Class Report_Fields : Inherits Form : End Class
Public Class SMS : Inherits Form : End Class
