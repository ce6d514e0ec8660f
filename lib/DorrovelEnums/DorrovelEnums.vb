''' <summary>
''' Result codes shared by the workstation's motion libraries; success is zero.
''' </summary>
Public Enum DORROVEL_ERROR_Enum
    MPLUS_ERROR_SUCCESS = 0
End Enum
