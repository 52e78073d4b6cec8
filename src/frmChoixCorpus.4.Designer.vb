Partial Class frmChoixCorpus
    Inherits System.Windows.Forms.Form

End Class
