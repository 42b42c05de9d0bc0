-- The rows the program needs to start and to run each screen from its menu: version, the admin user,
-- menus and rights, configuration, function-key programs, counters, numbering, tenders, taxes.
-- No business data (items, tables, customers...): those are entered through the masters.

-- Must equal the program's version (ModVersion.vb), or it stops at login.
insert into Info_Version (Ver_Cur) values ('9.0.0.5');

-- Admin user: PIN 1234 logs in (the login screen hints it); password 1234 answers admin approvals.
insert into Mast_Role (Role_Code, Role_Name, Role_Status, Ts) values (1, 'Administrator', 1, getdate());
insert into Mast_User (User_Code, User_Id, User_Name, User_Pin, User_Password, User_Admin, User_Status, User_Role_Code, User_Comp, Ts)
values (1, 'ADMIN', 'Administrator', 1234, '1234', 1, 1, 1, 1, getdate());

insert into Mast_Company (Comp_Code, Comp_Name, Comp_Phone, Comp_Status, Comp_Tin) values (1, 'DEMO', '', 1, '');
insert into Mast_Location (Loca_Code, Loca_Comp_Code, Loca_Name, Loca_Status) values (1, 1, 'Main', 1);

-- Menus: the Menu_Id values FrmMain.Call_Menu handles, under their main menus (4 About and 5 Exit
-- are handled by the menu screen itself).
insert into Mast_Menu (Menu_Id, Menu_Name, Menu_Caption, Menu_Parent_Level, Menu_Parent_Id, Menu_Order) values
 (1, 'Mnu_Admin', 'Administration', 0, 0, 1),
 (2, 'Mnu_Masters', 'Masters', 0, 0, 2),
 (3, 'Mnu_Sales', 'Sales', 0, 0, 3),
 (6, 'Mnu_Inventory', 'Inventory', 0, 0, 4),
 (4, 'Mnu_About', 'About', 0, 0, 5),
 (5, 'Mnu_Exit', 'Exit', 0, 0, 6),
 (1001, 'Mnu_User_Master', 'User Master', 1, 1, 1),
 (1002, 'Mnu_Role_Master', 'Role Master', 1, 1, 2),
 (1003, 'Mnu_Menu_Security', 'Role Vs Menu', 1, 1, 3),
 (1004, 'Mnu_Configure_Master', 'Configuration', 1, 1, 4),
 (1005, 'Mnu_Menu_SetPassword', 'Menu Password', 1, 1, 5),
 (1006, 'Mnu_FunctionKey_Security', 'Role Vs Function Key', 1, 1, 6),
 (2001, 'Mnu_Item_Master', 'Item', 1, 2, 1),
 (2002, 'Mnu_Table_Master', 'Table', 1, 2, 2),
 (2003, 'Mnu_Steward_Master', 'Steward', 1, 2, 3),
 (2004, 'Mnu_CatMaj_Master', 'Major Category', 1, 2, 4),
 (2005, 'Mnu_CatMin_Master', 'Minor Category', 1, 2, 5),
 (2006, 'Mnu_CatInt_Master', 'Inter Category', 1, 2, 6),
 (2007, 'Mnu_Customer_Master', 'Customer', 1, 2, 7),
 (2008, 'Mnu_Area_Master', 'Area', 1, 2, 8),
 (2009, 'Mnu_DeliveryBoy_Master', 'Delivery Boy', 1, 2, 9),
 (2010, 'Mnu_Discount_Master', 'Discount', 1, 2, 10),
 (2011, 'Mnu_DisplayOrder_Master', 'Display Order', 1, 2, 11),
 (2012, 'Mnu_Kitchen_Note_Master', 'Kitchen Note', 1, 2, 12),
 (2013, 'Mnu_Kitchen_Master', 'Kitchen', 1, 2, 13),
 (2014, 'Mnu_Distributor_Master', 'Distributor', 1, 2, 14),
 (3001, 'Mnu_Check_In', 'Check In', 1, 3, 1),
 (3002, 'Mnu_Settlement', 'Session', 1, 3, 2),
 (3003, 'Mnu_SaleReport_BillWise', 'Sales Bill Wise', 1, 3, 3),
 (3004, 'Mnu_SaleReport_ItemWise', 'Sales Item Wise', 1, 3, 4),
 (6001, 'Mnu_Purchase', 'Purchase', 1, 6, 1),
 (6002, 'Mnu_PurchaseReport_BillWise', 'Purchase Bill Wise', 1, 6, 2),
 (6003, 'Mnu_PurchaseReport_ItemWise', 'Purchase Item Wise', 1, 6, 3);

-- The admin role may open every menu without approval.
insert into Mast_Role_Rights (Rights_Menu_Id, Rights_Role_Code, Rights_Screen_Code, Rights_Prg_Code, Rights_Allow, Rights_Admin_Approval, Ts)
select Menu_Id, 1, 0, 0, 1, 0, getdate() from Mast_Menu;

-- Screens (configuration and function-key rights): ClsTransaction.Transaction values.
insert into Mast_Screen (Screen_Code, Screen_Name) values
 (0, 'General'), (2, 'Steward Master'), (3, 'Major Category Master'), (4, 'Minor Category Master'),
 (5, 'Inter Category Master'), (6, 'Distributor Master'), (7, 'Customer Master'), (8, 'Area Master'),
 (11, 'Item Master'), (15, 'Sales'), (17, 'Session'), (26, 'Delivery Boy Master'), (62, 'Discount Master'),
 (75, 'Table Master'), (79, 'Kitchen Note Master'), (80, 'Kitchen Master');

-- Configuration (ModCommon.Get_Config_Value; a missing row reads as 0).
insert into Mast_Config (Cfg_Screen_Code, Cfg_KeyValue, Cfg_Value, Cfg_Group, Cfg_Group_Order, Cfg_Detail_Order, Cfg_Caption, Cfg_DataType, Cfg_Help, Cfg_LovString, Cfg_Min_Value, Cfg_Max_Value) values
 (0, 1, '0', 'General', 1, 1, 'Service charge %', 'Num', 'Service charge on dine-in bills, in percent', '', '0', '100'),
 (0, 2, 'Rs.', 'General', 1, 2, 'Currency symbol', 'Text', 'Shown before prices', '', '', ''),
 (0, 3, '2', 'General', 1, 3, 'Price decimals', 'Num', 'Decimals of prices', '', '0', '4'),
 (0, 4, '0', 'General', 1, 4, 'Delivery charge %', 'Num', 'Service charge on delivery bills, in percent', '', '0', '100'),
 (15, 1, '0', 'Printing', 1, 1, 'Confirm before printing', 'Check', 'Ask before printing a bill', '', '', ''),
 (15, 2, '1', 'Printing', 1, 2, 'KOT print', 'Combo', 'When the kitchen order ticket prints', '', '', ''),
 (15, 3, '1', 'Screen', 2, 1, 'Category columns', 'Num', 'Columns of category buttons', '', '1', '10'),
 (15, 4, '8', 'Screen', 2, 2, 'Category rows', 'Num', 'Rows of category buttons', '', '1', '20'),
 (15, 5, '3', 'Screen', 2, 3, 'Product columns', 'Num', 'Columns of product buttons', '', '1', '10'),
 (15, 6, '5', 'Screen', 2, 4, 'Product rows', 'Num', 'Rows of product buttons', '', '1', '20'),
 (15, 7, '1', 'Ticket', 3, 1, 'Save tickets without payment (KOT)', 'Check', 'Tickets can be saved and paid later', '', '', ''),
 (15, 8, '0', 'Printing', 1, 3, 'Multiple kitchens', 'Check', 'Print each item''s KOT at its kitchen', '', '', ''),
 (15, 9, '0', 'Printing', 1, 4, 'Multiple tokens', 'Check', 'Print a token per item', '', '', ''),
 (15, 10, '0', 'Printing', 1, 5, 'Print inter-group totals', 'Check', 'Bill shows a total per inter category', '', '', ''),
 (17, 1, '0', 'Session', 1, 1, 'Ten digit word', 'Check', 'Cash count helper reads amounts in words', '', '', '');
update Mast_Config set Cfg_LovString = '1!#%&Print with the ticket@$^*2!#%&Printed at dispatch@$^*3!#%&Ask' where Cfg_Screen_Code = 15 and Cfg_KeyValue = 2;

-- Sales screen actions (Cls_Action.vb codes).
insert into Mast_Func_Prog_Value (Prg_Screen_Code, Prg_Code, Prg_Name, Prg_Name_Display, Prg_Desc, Prg_Display_Order) values
 (15, 151, 'Select_Table', 'Select Table', 'Select a table', 1),
 (15, 152, 'Change_Table', 'Change Table', 'Move the ticket to another table', 2),
 (15, 153, 'Select_Customer', 'Select Customer', 'Select a customer', 3),
 (15, 154, 'Change_Customer', 'Change Customer', 'Change the ticket''s customer', 4),
 (15, 155, 'Compliment', 'Compliment', 'Make the ticket complimentary', 5),
 (15, 156, 'Cancel_Compliment', 'Cancel Compliment', 'Cancel the complimentary ticket', 6),
 (15, 157, 'Ticket_Note', 'Ticket Note', 'Note on the ticket', 7),
 (15, 158, 'Print_Bill', 'Print Bill', 'Print the bill', 8),
 (15, 159, 'Unlock_Ticket', 'Unlock Ticket', 'Unlock a printed ticket', 9),
 (15, 1510, 'Add_Ticket', 'New Ticket', 'Another ticket on the table', 10),
 (15, 1511, 'Qty_Plus', 'Qty +', 'Quantity plus one', 11),
 (15, 1512, 'Qty_Minus', 'Qty -', 'Quantity minus one', 12),
 (15, 1513, 'Qty', 'Qty', 'Enter the quantity', 13),
 (15, 1514, 'Void', 'Void', 'Void the item', 14),
 (15, 1515, 'Cancel_Void', 'Cancel Void', 'Cancel the void', 15),
 (15, 1516, 'Cancel', 'Cancel', 'Cancel the ticket', 16),
 (15, 1517, 'ItemCompliment', 'Item Compliment', 'Make the item complimentary', 17),
 (15, 1518, 'Cancel_ItemCompliment', 'Cancel Item Compliment', 'Cancel the complimentary item', 18),
 (15, 1519, 'Item_Note', 'Item Note', 'Note on the item', 19),
 (15, 1520, 'Move_Ticket', 'Move Ticket', 'Merge tickets', 20),
 (15, 1525, 'RePrint', 'RePrint', 'Print the bill again', 21),
 (15, 1526, 'Edit_Bill', 'Edit Bill', 'Edit a settled bill', 22);

-- Master screens: programs (screen code x 10) + 1 Find, 2 Save, 3 Clear, 4 Exit (FunctionKey_Action),
-- on F3, F6, F9 and F12.
insert into Mast_Func_Prog_Value (Prg_Screen_Code, Prg_Code, Prg_Name, Prg_Name_Display, Prg_Desc, Prg_Display_Order)
select s, s * 10 + p, n, n, n, p
from (values (2), (3), (4), (5), (6), (7), (8), (11), (26), (62), (75), (79), (80)) Screens(s)
cross join (values (1, 'Find'), (2, 'Save'), (3, 'Clear'), (4, 'Exit')) Programs(p, n);
insert into Mast_Func_Key_Value (Fk_Screen_Code, Fk_Shift_Value, Fk_Key_Value, Fk_Code)
select Prg_Screen_Code, 0, case Prg_Display_Order when 1 then 3 when 2 then 6 when 3 then 9 else 12 end, Prg_Code
from Mast_Func_Prog_Value where Prg_Screen_Code <> 15;

-- Counters (Get_RefNum / Set_RefNum): each new number is the stored one + 1.
insert into Ref_Number (Ref_Type, Ref_Number) values
 ('Session Transaction', 0), ('Ticket Number', 0), ('TicketRef Number', 0), ('TicketOrder Number', 0),
 ('Sales Transaction', 0), ('Tender Receipt', 0), ('Batch Dtl', 0), ('Receipt_Seq Transaction', 0),
 ('DUERecpt_Seq Transaction', 0), ('Hold Transaction', 0), ('Ledger Master', 0), ('CatMajor Master', 0),
 ('CatMinor Master', 0), ('CatInter Master', 0), ('Steward Master', 0), ('Area Master', 0),
 ('DeliveryBoy Master', 0), ('Discount Master', 0), ('Table Master', 0), ('KitchenNote Master', 0),
 ('Kitchen Master', 0), ('Item Master', 0);

-- Document numbering: bills (15), purchases (16), purchase returns (28); series restart each year.
insert into Tran_Ref_Master (Tran_Ref_Screen_Code, Tran_Ref_Book_Type, Tran_Ref_Tran_Id, Tran_Ref_Ctr_Seq, Tran_Ref_Gen_Seq, Tran_Ref_Desc) values
 (15, 1, 15, 0, 'Y', 'Sales'),
 (16, 1, 16, 0, 'Y', 'Purchase'),
 (28, 1, 28, 0, 'Y', 'Purchase Return');

insert into Mast_Order_Type (Order_Type_Code, Order_Type_Id, Order_Type_Name) values
 (1, 'D', 'Dine In'), (2, 'H', 'Delivery'), (3, 'T', 'Take Away');

-- Tenders (ModTender Enum_Tender_Type): F8 is Tid_Pk 1 (cash), F9 is Tid_Pk 4 (card).
insert into Mast_Tender (Tid_Pk, Description, TenderType, Displayorder, Hide, Pop_Cash_Drawer, Den_Req) values
 (1, 'Cash', 1, 1, 0, 1, 0),
 (2, 'Cheque', 2, 3, 1, 0, 0),
 (3, 'Credit Sale', 3, 4, 1, 0, 0),
 (4, 'Card', 4, 2, 0, 0, 0);
insert into Mast_Denomination (Denom_Amt) values (2000), (500), (200), (100), (50), (20), (10), (5), (2), (1);

insert into Mast_Tax (Tax_Code, Tax_Name, Tax_Perc, Tax_Sc) values
 (1, 'Exempt', 0, 0), (2, 'GST 5%', 5, 0), (3, 'GST 12%', 12, 0), (4, 'GST 18%', 18, 0);
insert into Mast_PriceLevel (Pl_Code, Pl_Name) values (0, 'Selling price'), (1, 'Price level 1'), (2, 'Price level 2');
insert into Mast_Item_Type (Item_Type_Code, Item_Type_Name, Item_Type_Status) values
 (1, 'Single item', 1), (2, 'Combo item', 1);

-- Code 0 of areas and discounts means none (the sub-masters list codes above 0); the customer
-- master offers it first.
insert into Mast_Area (Area_Code, Area_Id, Area_Name, Area_Status, Ts) values (0, '', 'None', 1, getdate());
insert into Mast_Discount (Dis_Code, Dis_Id, Dis_Name, Dis_Perc, Dis_Status, Ts) values (0, '', 'No Discount', 0, 1, getdate());
insert into Mast_State (State_Code, State_Name) values
 (1, 'Jammu and Kashmir'), (2, 'Himachal Pradesh'), (3, 'Punjab'), (4, 'Chandigarh'), (5, 'Uttarakhand'),
 (6, 'Haryana'), (7, 'Delhi'), (8, 'Rajasthan'), (9, 'Uttar Pradesh'), (10, 'Bihar'), (11, 'Sikkim'),
 (12, 'Arunachal Pradesh'), (13, 'Nagaland'), (14, 'Manipur'), (15, 'Mizoram'), (16, 'Tripura'),
 (17, 'Meghalaya'), (18, 'Assam'), (19, 'West Bengal'), (20, 'Jharkhand'), (21, 'Odisha'),
 (22, 'Chhattisgarh'), (23, 'Madhya Pradesh'), (24, 'Gujarat'), (26, 'Dadra and Nagar Haveli and Daman and Diu'),
 (27, 'Maharashtra'), (29, 'Karnataka'), (30, 'Goa'), (31, 'Lakshadweep'), (32, 'Kerala'), (33, 'Tamil Nadu'),
 (34, 'Puducherry'), (35, 'Andaman and Nicobar Islands'), (36, 'Telangana'), (37, 'Andhra Pradesh'),
 (38, 'Ladakh'), (97, 'Other Territory');
