''' <summary>
''' Row colours of the sale grid: a free line and a line ready to be changed.
''' </summary>
Public Module POS_ADD
    Public FREE_COLOR As Color = Color.FromArgb(198, 239, 206)
    Public READY_CHANGE As Color = Color.FromArgb(255, 235, 156)
End Module
