' Stand-in for the ADODB COM library: the enumerations and members the program names.
' Numbers as the callers use them (e.g. Open(sql, conn, 2, 3) for adOpenDynamic, adLockOptimistic).
Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockPessimistic = 2
        adLockOptimistic = 3
    End Enum

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Enum EditModeEnum
        adEditNone = 0
        adEditInProgress = 1
        adEditAdd = 2
    End Enum

    Public Enum AffectEnum
        adAffectCurrent = 1
    End Enum

    Public Enum CommandTypeEnum
        adCmdUnspecified = -1
        adCmdText = 1
    End Enum

    Public Enum DataTypeEnum
        adInteger = 3
        adDouble = 5
        adVarWChar = 202
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    ''' <summary>Imported by 054_kontrakt (Imports ADODB.FieldStatusEnum); no member is named.</summary>
    Public Enum FieldStatusEnum
        adFieldOK = 0
    End Enum

End Namespace
