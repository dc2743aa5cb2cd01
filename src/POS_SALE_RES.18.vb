Imports SYSTEM_DATA
Imports CustomClass.CustomModule
Imports System.Windows.Forms.DataGridView
Partial Public Class POS_SALE_RES
    Inherits System.Windows.Forms.Form

End Class
