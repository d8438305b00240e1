Partial Class MINEMEXPraeparateEditForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents StoffEntfernenButtonPanel As System.Windows.Forms.Panel
    Friend WithEvents StoffBearbeitenButtonPanel As System.Windows.Forms.Panel
End Class
