' TEMPORARY: empty placeholders for classes this area has not written yet. Delete a line when its class is written; delete the file when empty.
Public Class Carte_Scolaire_Class : Inherits Form : End Class
Public Class Carte_scolaire_classMaps : Inherits Form : End Class
