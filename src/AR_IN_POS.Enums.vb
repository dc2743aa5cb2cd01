' Declares, inside the partial form class AR_IN_POS, a public nested enumeration of fourteen
' sequential codes.
Partial Public Class AR_IN_POS
    Inherits Form

#Region "Public Enum"
    ''' <summary>
    ''' Values run from 0 to 13 without gaps, and the SByte backing keeps any new value within -128
    ''' to 127.
    ''' </summary>
    Public Enum CTRL_KEYPRESS As SByte
        T_ID = 0
        T_CUS = 1
        T_EMP = 2
        T_PRI_COD = 3
        T_TERM = 4
        T_CLA = 5
        T_CLA_DET = 6
        T_SA = 7
        T_ITE = 8
        T_LOC = 9
        T_ITE_UOM = 10
        T_ACC_DET = 11
        T_SALE_MAN = 12
        T_LOC_DET = 13
    End Enum

#End Region

End Class
