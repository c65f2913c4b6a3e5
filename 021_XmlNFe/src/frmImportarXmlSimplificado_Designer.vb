Partial Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

End Class
