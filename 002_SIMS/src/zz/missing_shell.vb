' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class MainForm : Inherits Form : End Class
Public Class About2 : Inherits Form : End Class
Public Class Simple3Des : Inherits Form : End Class
Public Class delaybox : Inherits Form : End Class
Public Class ConfirmDelete : Inherits Form : End Class
Public Class CopySQL : Inherits Form : End Class
