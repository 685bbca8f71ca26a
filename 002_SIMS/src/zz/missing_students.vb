' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class Add_fee : Inherits Form : End Class
Public Class Annual_Budget : Inherits Form : End Class
Public Class Fee_Item_Edit : Inherits Form : End Class
Public Class Fee_Payment2 : Inherits Form : End Class
Public Class Guardian : Inherits Form : End Class
Public Class In_Exp_Group : Inherits Form : End Class
Public Class In_exp_Entry : Inherits Form : End Class
Public Class Parent_add_student : Inherits Form : End Class
Public Class PictureView : Inherits Form : End Class
Public Class Student_fee_option : Inherits Form : End Class
Public Class Student_parents_List : Inherits Form : End Class
Public Class WCam : Inherits Form : End Class
Public Class parent_badge : Inherits Form : End Class
Public Class print_receipt : Inherits Form : End Class
Public Class students_subjects : Inherits Form : End Class
