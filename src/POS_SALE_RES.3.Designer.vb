Partial Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

End Class
