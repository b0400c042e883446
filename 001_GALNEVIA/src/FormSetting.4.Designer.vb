Partial Class FormSetting
    Inherits System.Windows.Forms.Form

End Class
