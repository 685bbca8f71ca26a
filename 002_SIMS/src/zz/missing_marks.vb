' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class AnnualMasterSheet : Inherits Form : End Class
Public Class ClassCouncil : Inherits Form : End Class
Public Class Exporting_Booklet : Inherits Form : End Class
Public Class MasterSheetBatch : Inherits Form : End Class
Public Class Ranking_Level : Inherits Form : End Class
Public Class SMS_Port_Settings : Inherits Form : End Class
Public Class SelectClassLevel : Inherits Form : End Class
Public Class SendTo : Inherits Form : End Class
Public Class SpecificNumber : Inherits Form : End Class
Public Class StudentResultSummary : Inherits Form : End Class
Public Class honour_roll_select : Inherits Form : End Class
Public Class SMSCOMMS : Inherits Form : End Class
