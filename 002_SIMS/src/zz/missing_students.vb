' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class Annual_Budget : Inherits Form : End Class
Public Class Fee_Payment2 : Inherits Form : End Class
Public Class students_subjects : Inherits Form : End Class
