Namespace App.Grid
    Friend Enum GridScrollBars
        None
        Horizontal
        Vertical
        Both
    End Enum
    ''' <summary>
    ''' Byte-sized; Inverted is 0 and Custom is 1.
    ''' </summary>
    Friend Enum SelectionColors As Byte
        Inverted
        Custom
    End Enum

    Friend Enum ColumnType
        Text
        Numeric
        DateTime
    End Enum

    Friend Enum GridSelectionMode
        None
        Row
        Column
        Cell
    End Enum

    Friend Enum CellArea
        Body
        FrozenRow
        FrozenColumn
        Corner
    End Enum

    Friend Enum GridLines
        None
        Horizontal
        Vertical
        Both
    End Enum

End Namespace

Namespace App.Grid
    ''' <summary>
    ''' Values are separate bits 1, 2, 4 and 8, so flags combine with Or; Left Or Top is 5.
    ''' </summary>
    Friend Enum ImageAlignment
        Center
        Left
        Right
        Top = 4
        Bottom = 8
    End Enum

End Namespace
