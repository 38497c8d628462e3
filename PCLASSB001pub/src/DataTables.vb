''' <summary>
''' Each member's integer value names one data table, numbered 0 to 4.
''' </summary>
Public Enum DataTables As Integer
    CSB = 0         '存放试卷信息
    RYXX = 1   '人员信息
    ZSK = 2
    TREE = 3
    NZSK = 4 '扩充知识表
End Enum
