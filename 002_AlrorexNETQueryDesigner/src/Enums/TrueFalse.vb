' Two-valued flag that maps True to 1 and False to 0.
Namespace Enums
Public Enum TrueFalse
    [True] = 1
    [False] = 0
End Enum
End Namespace
