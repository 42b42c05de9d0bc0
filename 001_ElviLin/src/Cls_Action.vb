''' <summary>
''' Holds numeric action codes as public instance fields, each set when an instance is created, so
''' callers read the codes from an instance to identify table, customer, ticket, item and QA
''' actions.
''' </summary>
Public Class Cls_Action
    Public Select_Table = 151
    Public Change_Table = 152
    Public Select_Customer = 153
    Public Change_Customer = 154
    Public Compliment = 155
    Public Cancel_Compliment = 156
    Public Ticket_Note = 157
    Public Print_Bill = 158
    Public Unlock_Ticket = 159
    Public Add_Ticket = 1510
    Public RePrint = 1525
    Public Edit_Bill = 1526
    Public Qty_Plus = 1511
    Public Qty_Minus = 1512
    Public Qty = 1513
    Public Void = 1514
    Public Cancel_Void = 1515
    Public Cancel = 1516
    Public ItemCompliment = 1517
    Public Cancel_ItemCompliment = 1518
    Public Item_Note = 1519
    ''' <summary>
    ''' Move_Ticket's value, 1520, is also given to QA_Select_Customer below, so a code of 1520
    ''' compares equal to both.
    ''' </summary>
    Public Move_Ticket = 1520
    'NO-COUNTER
    Public QA_Select_Customer = 1520
    Public QA_New_Customer = 1521
    Public QA_Edit_Customer = 1522
    Public QA_Update = 1523
    Public QA_Exit = 1524
End Class
