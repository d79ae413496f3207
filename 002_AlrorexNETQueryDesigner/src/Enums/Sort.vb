' Sort direction for a column, with NoSort as the zero default.
Namespace Enums
Public Enum Sort
    NoSort = 0
    Ascending = 1
    Descending = 2
End Enum
End Namespace
