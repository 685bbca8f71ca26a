' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class Install_School_Type : Inherits UserControl : End Class
Public Class Install_main : Inherits UserControl : End Class
Public Class Install_trades : Inherits UserControl : End Class
Public Class Install_finalizing : Inherits UserControl : End Class
