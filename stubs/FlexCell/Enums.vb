' Stand-in for the FlexCell grid control, written for NordaVik from its callers: enumerations.
Public Enum CellTypeEnum
    DefaultType = -1
    TextBox = 0
    ComboBox = 1
    CheckBox = 2
    Image = 3
    flexCTCheckbox = 2
End Enum

' Value = horizontal * 4 + vertical (horizontal: 0 general, 1 left, 2 centre, 3 right; vertical: 1 top, 2 centre, 3 bottom).
Public Enum AlignmentEnum
    LeftCenter = 6
    MiddleLeft = 6
    LeftBottom = 7
    CenterCenter = 10
    CenterMiddle = 10
    MiddleCenter = 10
    ExCenter = 10
    RightCenter = 14
    flexAlignLeftTop = 5
    flexAlignLeftCenter = 6
    flexAlignCenterCenter = 10
End Enum

Public Enum BorderStyleEnum
    None = 0
    FixedSingle = 1
End Enum

Public Enum SelectionModeEnum
    CellRange = 0
    ByRow = 1
    Cell = 2
    ExByRow = 3
    flexSelectionByCell = 2
    flexSelectionByRow = 1
End Enum

Public Enum ScrollBarsEnum
    None = 0
    Horizontal = 1
    Vertical = 2
    Both = 3
End Enum

Public Enum DrawModeEnum
    Normal = 0
    Fast = 1
    OwnerDraw = 2
    OwnerDrawOnPaint = 3
End Enum

Public Enum ResizeEnum
    None = 0
    Both = 3
    flexResizeNone = 0
End Enum

Public Enum TextOrientationEnum
    Horizontal = 0
    TextUpView = 1
End Enum

<Flags>
Public Enum EdgeEnum
    Left = 1
    Top = 2
    Right = 4
    Bottom = 8
End Enum

Public Enum LineStyleEnum
    None = 0
    Thin = 1
End Enum

Public Enum MaskEnum
    None = 0
    [Integer] = 2
End Enum

Public Enum MoveToEnum
    NextRow = 0
    NextCell = 1
End Enum
