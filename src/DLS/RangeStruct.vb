' Holds a pair of signed 16-bit bounds, Low and High.
Namespace DLS
Public Structure RangeStruct
    Dim Low As Short
    Dim High As Short
End Structure
End Namespace
