' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class SMS_Port_Settings : Inherits Form : End Class
Public Class SendTo : Inherits Form : End Class
Public Class SpecificNumber : Inherits Form : End Class
Public Class StudentResultSummary : Inherits Form : End Class
Public Class SMSCOMMS : Inherits Form : End Class
