Partial Class FrmAiSort
    Inherits System.Windows.Forms.Form

End Class
