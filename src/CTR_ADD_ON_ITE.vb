''' <summary>
''' An add-on tile of the sale screen, drawn from one row of POS_PRO_LOAD_MENU_ITE_ADDON_NEW. The
''' caller keeps the add-on's item id in Tag.
''' </summary>
Public Class CTR_ADD_ON_ITE
    Inherits MyAddOn
    Public dr As DataRow

    Public Sub New(dr As DataRow, IsChangeItem As Boolean)
        Me.dr = dr
    End Sub

    Public Sub DrawStyle()
        ItemName = NullOK(dr("var_name"))
        UOM = NullOK(dr("var_uomid"))
        Price = ToDouble(dr("dou_price"), POS_DEC_PRICE)
        No_Disc = ToBoolean(dr("tin_no_disc"))
        Is_VAT = ToBoolean(dr("tin_vat"))
        Is_SCT = ToBoolean(dr("tin_sct"))
        Is_SVC = ToBoolean(dr("tin_svc"))
        Text = ItemName & vbCrLf & POS_CUR_SYM & " " & ToDoubleFormat(Price, POS_DEC_PRICE)
        ' RN 1000 marks a tile drawn without a border.
        If dr("RN") = 1000 Then BorderStyle = BorderStyle.None
    End Sub
End Class
