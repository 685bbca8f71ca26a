' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class Batch_Print : Inherits Form : End Class
