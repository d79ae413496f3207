' Kinds of parameter use; Nothing sits at 5, leaving 2 to 4 unused.
Namespace Enums
Public Enum ParameterType
    Where = 0
    Replace = 1
    [Nothing] = 5
End Enum
End Namespace
