' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class MultipartFormBuilder : Inherits Form : End Class
Public Class ReportCardSending : Inherits Form : End Class
Public Class UploadLists : Inherits Form : End Class
Public Class WebClient2 : Inherits Form : End Class
Public Class WebClientExt : Inherits Form : End Class
