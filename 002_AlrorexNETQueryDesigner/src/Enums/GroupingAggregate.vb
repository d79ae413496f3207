' Numbers the grouping choices: plain group by, aggregates such as Sum or StDev, and distinct
' forms.
Namespace Enums
Public Enum GroupingAggregate

    GroupBy = 0
    Sum = 1
    Avg = 2
    Min = 3
    Max = 4
    Count = 5
    SumDistinct = 6
    AvgDistinct = 7
    MinDistinct = 8
    MaxDistinct = 9
    CountDistinct = 10
    StDev = 11
    StDevP = 12
    Var = 13
    VarP = 14
End Enum
End Namespace
