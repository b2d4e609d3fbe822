' Four numbering kinds, with fixed integer values from zero through three.
Option Strict Off
Option Explicit On
Public Enum NumberType
    JobNO = 0
    ExpenseNo = 1
    TransNo = 2
    TransNoDD = 3
End Enum
