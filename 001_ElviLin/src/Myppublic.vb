''' <summary>
''' Integer-valued enumerations for button kinds, table states and item or selling positions; the
''' two position enums share identical member names and values.
''' </summary>
Public Enum Enum_ButtonType
    Normal = 0
    Category = 1
    Product = 2
    Action = 3
    Denomination = 4
    Tender_Type = 5
    Table = 6
    Steward = 7
    Menu = 8
    SubMenu = 9
    Delivery_Order = 10
    Takeaway_Order = 11
    Kitchen_Notes = 12
End Enum

Public Enum Enum_Table_Status
    In_Active = 0
    Active = 1
    Occupied = 2
    Printed = 3
End Enum

Public Enum Enum_Item_Position
    Top = 0
    Bottom = 1
    Middle = 2
    Left = 3
    Right = 4
End Enum

Public Enum Enum_Selling_Position
    Top = 0
    Bottom = 1
    Middle = 2
    Left = 3
    Right = 4
End Enum
