' Kind of schema object: table, view or procedure, numbered from zero.
Namespace schemax
 
Enum TableType
    Table = 0
    View = 1
    Procedure = 2
End Enum


End Namespace
