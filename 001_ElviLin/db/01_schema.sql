-- ElviLin's database on PostgreSQL 15 (standing in for SQL Server): every table the program reads or
-- writes. Names are unquoted (case-insensitive, as the program writes them in any case); text is citext
-- (compared case-insensitively, as SQL Server does); flags are smallint 0/1; dates are timestamp.
-- Column order matters where the program inserts by position (Tran_Ticket_Head/Dtl and their notes).
-- Loaded after stubs/sql/01_compat.sql, which records each column's spelling for the connection.

---------------------------------------------------------------------------------------------------
-- Start-up, login, menu
---------------------------------------------------------------------------------------------------
create table Info_Version (
  Ver_Cur citext
);

create table Mast_User (
  User_Code int primary key,
  User_Id citext,
  User_Name citext,
  User_Pin int,
  User_Password citext,
  User_Admin smallint default 0,
  User_Status smallint default 1,
  User_Role_Code int,
  User_Comp int,
  Ts timestamp
);

create table Mast_Role (
  Role_Code int primary key,
  Role_Name citext,
  Role_Status smallint default 1,
  Ts timestamp
);

create table Mast_Menu (
  Menu_Id int primary key,
  Menu_Name citext,
  Menu_Caption citext,
  Menu_Parent_Level smallint,
  Menu_Parent_Id int,
  Menu_Order int,
  Menu_Image citext default '',
  Menu_Password citext default '',
  Menu_ShortKey_Disp citext default '',
  Menu_ShortKey_Value citext default ''
);

create table Mast_Role_Rights (
  Rights_Role_Code int,
  Rights_Menu_Id int default 0,
  Rights_Screen_Code int default 0,
  Rights_Prg_Code int default 0,
  Rights_Allow smallint,
  Rights_Admin_Approval smallint,
  Ts timestamp
);

create table Mast_Config (
  Cfg_Screen_Code int,
  Cfg_KeyValue int,
  Cfg_Value citext,
  Cfg_Group citext,
  Cfg_Group_Order int,
  Cfg_Detail_Order int,
  Cfg_Caption citext,
  Cfg_DataType citext,
  Cfg_Help citext,
  Cfg_LovString citext,
  Cfg_Min_Value citext,
  Cfg_Max_Value citext,
  primary key (Cfg_Screen_Code, Cfg_KeyValue)
);

create table Mast_Func_Prog_Value (
  Prg_Screen_Code int,
  Prg_Code int,
  Prg_Name citext,
  Prg_Name_Display citext,
  Prg_Desc citext,
  Prg_Display_Order int,
  primary key (Prg_Screen_Code, Prg_Code)
);

create table Mast_Func_Key_Value (
  Fk_Screen_Code int,
  Fk_Shift_Value int,
  Fk_Key_Value int,
  Fk_Code int
);

---------------------------------------------------------------------------------------------------
-- Catalogue
---------------------------------------------------------------------------------------------------
create table Mast_Item (
  Item_Code int primary key,
  Item_Id citext,
  Item_Name citext,
  Item_Short_Name citext,
  Item_LngShort_Name citext,
  Item_Alias citext,
  Item_Cat_Major int,
  Item_Cat_Minor int,
  Item_Cat_Inter int,
  Item_Order int,
  Item_Selling numeric(18,2),
  Item_WS_1 numeric(18,2),
  Item_WS_2 numeric(18,2),
  Item_WS_3 numeric(18,2),
  Item_Cost numeric(18,4),
  Item_Taxable_Cost numeric(18,4),
  Item_Tax_Amt numeric(18,2),
  Item_Stock numeric(18,3),
  Item_BatchDtl_Code int,
  Item_Sal_TaxCode int,
  Item_Pur_TaxCode int,
  Item_Tax_IE smallint,
  Item_Tax_Excempted smallint,
  Item_Decimal int,
  Item_Status smallint,
  Item_Type int,
  Item_Weight numeric(18,3),
  Item_Bulk_Code int,
  Item_Allow_Neg smallint,
  Item_Kitchen int,
  Item_Veg smallint,
  Item_Receipes citext,
  Item_Gst_HSN citext,
  Item_Comp int,
  Item_Brand int,
  Item_Mfr int,
  Item_Floor int,
  Item_Commodity int,
  Ts timestamp
);

create table Mast_Category_Major (
  Maj_Code int primary key,
  Maj_Id citext,
  Maj_Name citext,
  Maj_Order int,
  Maj_Status smallint,
  Ts timestamp
);

create table Mast_Tax (
  Tax_Code int primary key,
  Tax_Name citext,
  Tax_Perc numeric(18,4),
  Tax_Sc numeric(18,4)
);

create table Mast_Steward (
  Stew_Code int primary key,
  Stew_Id citext,
  Stew_Name citext,
  Stew_Order int,
  Stew_Status smallint,
  Ts timestamp
);

create table Mast_Kitchen_Notes (
  Kn_Code int primary key,
  Kn_Id citext,
  Kn_Name citext,
  Kn_Status smallint,
  Ts timestamp
);

create table Mast_Kitchen (
  Kn_Code int primary key,
  Kn_Id citext,
  Kn_Name citext,
  Kn_Printer_Name citext,
  Kn_Status smallint,
  Ts timestamp
);

create table Mast_Table (
  Table_No int primary key,
  Table_Id citext,
  Table_PriceLevel int,
  Table_ServiceTax numeric(18,4),
  Table_OrderBy int,
  Table_Status smallint,
  Ts timestamp
);

create table Mast_PriceLevel (
  Pl_Code int primary key,
  Pl_Name citext
);

create table Mast_Customer (
  Cust_Code int primary key,
  Cust_Title citext,
  Cust_Id citext,
  Cust_Name citext,
  Cust_Type int,
  Cust_Area_Code int,
  Cust_Address_1 citext,
  Cust_Address_2 citext,
  Cust_Address_3 citext,
  Cust_Place citext,
  Cust_City citext,
  Cust_PinCode citext,
  Cust_Mobile citext,
  Cust_Phone_Res citext,
  Cust_Credit_Allowed smallint,
  Cust_Credit_Limit numeric(18,2),
  Cust_Credit_Days int,
  Cust_DOB timestamp,
  Cust_MD timestamp,
  Cust_Dis_Code int,
  Cust_Emotion_Remark citext,
  Cust_Status smallint,
  Ts timestamp,
  Cust_Tin_Number citext
);

create table Mast_Bank (
  Bank_Code int primary key,
  Bank_Name citext
);

create table Mast_Coupon (
  Coupon_Code int primary key,
  Coupon_Name citext,
  Coupon_Seq_No_Reg citext
);

-- Denom_Amt first: read with "Order by 1".
create table Mast_Denomination (
  Denom_Amt numeric(18,2) primary key
);

create table Mast_Tender (
  Tid_Pk int primary key,
  Description citext,
  TenderType int,
  Acc_Ledger_Fk int default 0,
  Displayorder int,
  Hide smallint default 0,
  Pop_Cash_Drawer smallint default 0,
  Maximum_Amount numeric(18,2) default 0,
  SurCharge numeric(18,4) default 0,
  Prevent_excess_tender smallint default 0,
  Den_Req smallint default 0,
  Details_Must smallint default 0,
  surch_editable smallint default 0,
  selectAcctLedger smallint default 0,
  CcBankNameHide smallint default 0,
  CcCustNameHide smallint default 0,
  CcExpDateHide smallint default 0,
  CcAuthNoHide smallint default 0,
  CcSlipNoHide smallint default 0,
  Denom_Valid smallint default 0,
  Post_Date_Chq smallint default 0,
  Print_Duplicate_Copy int default 0,
  Confirm_Duplicate_Copy smallint default 0
);

create table Mast_Item_Uom (
  Item_Code int,
  Item_Uom_Code int,
  Item_Uom_Qty numeric(18,3)
);

create table Mast_Uom (
  Uom_Code int primary key,
  Uom_Name citext
);

create table Mast_Order_Type (
  Order_Type_Code int primary key,
  Order_Type_Id citext,
  Order_Type_Name citext
);

---------------------------------------------------------------------------------------------------
-- Numbering, sessions, calculation
---------------------------------------------------------------------------------------------------
create table Tran_Ref_Master (
  Tran_Ref_Screen_Code int,
  Tran_Ref_Book_Type int,
  Tran_Ref_Tran_Id int,
  Tran_Ref_Ctr_Seq smallint,
  Tran_Ref_Gen_Seq citext,
  Tran_Ref_Desc citext,
  primary key (Tran_Ref_Screen_Code, Tran_Ref_Book_Type)
);

create table Ref_Number (
  Ref_Type citext primary key,
  Ref_Number bigint
);

create table Tran_Ref_Number (
  Tran_Ref_Id int,
  Tran_Comp int,
  Tran_Invoice_Type int,
  Tran_Ref_Ctr_Code citext,
  Tran_Ref_Date timestamp,
  Tran_Ref_No int
);

-- Sess_Closing_Time 1 Jan 1900 = still open.
create table Tran_Session_Head (
  Sess_Code int primary key,
  Sess_Date timestamp,
  Sess_Ctr_Code citext,
  Sess_User_Id citext,
  Sess_Start_Time timestamp,
  Sess_Handover_Time timestamp not null default '1900-01-01',
  Sess_Closing_Time timestamp not null default '1900-01-01',
  Sess_Status smallint,
  Sess_Dif_Amount numeric(18,2),
  Sess_Dif_Tender numeric(18,2),
  Ts timestamp
);

create table Tran_Session_Dtl (
  Sess_Code int,
  Sess_Tender_Type int,
  Sess_Tender_Code int,
  Sess_Amount numeric(18,2),
  Sess_Collection_Amount numeric(18,2),
  Sess_Dif_Amount numeric(18,2),
  Ts timestamp
);

create table Tran_Sess_Denom_Dtl (
  SesDen_Sess_Code int,
  SesDen_Tender_Type int,
  SesDen_Tender_Code int,
  SesDen_Sno int,
  SesDen_Denom numeric(18,2),
  SesDen_Count numeric(18,3),
  SesDen_Amount numeric(18,2),
  SesDen_Ref citext,
  SesDen_Comp_Code int,
  Ts timestamp
);

create table Mast_Tran_Process (
  Tran_Proc_Screen_Code int,
  Tran_Proc_Sno int,
  Tran_Proc_Code int,
  Tran_Proc_Rate numeric(18,4),
  Tran_Proc_Qty numeric(18,3),
  Tran_Proc_Amt numeric(18,2),
  Tran_Proc_Vol numeric(18,3),
  Tran_Proc_Batch_Code int,
  Tran_Proc_Grid_Data text,
  Ts timestamp
);

create table Mast_Calc_Config (
  Calc_Formula_No int,
  Calc_No int,
  Calc_Order int,
  Calc_Formula citext,
  Calc_Perc smallint,
  Calc_Profitperc smallint,
  Calc_AddSub citext,
  Calc_PartOfRate smallint,
  Calc_AddTax smallint,
  Calc_Cat_precision int,
  Calc_ExcludeTax smallint,
  Calc_Bill_Wise smallint,
  Calc_Total smallint
);

create table Mast_Formula_Cat_Dtl (
  med_for_cat_id int,
  med_edcc_no int,
  mfcd_display_caption_perc citext,
  mfcd_display_caption_amt citext
);

create table Mast_Calc_Master (
  Mast_Calc_Code int,
  Mast_calc_catcode int
);

---------------------------------------------------------------------------------------------------
-- Tickets (open orders) and sales (settled bills)
---------------------------------------------------------------------------------------------------
create table Tran_Ticket_Head (
  Bill_No int primary key,
  Bill_Ref_No int,
  Bill_Date timestamp,
  Bill_Order_Type int,
  Bill_Table_No int,
  Bill_Steward_Code int,
  Bill_Cust_Code int,
  Bill_Net_Amt numeric(18,2),
  Bill_Basic_Amt numeric(18,2),
  Bill_Item_Disc_Amt numeric(18,2),
  Bill_Vat_Amt numeric(18,2),
  Bill_Cash_Disc1_Perc numeric(18,4),
  Bill_Cash_Disc1_Amt numeric(18,2),
  Bill_SrvTax_Perc numeric(18,4),
  Bill_SrvTax_Amt numeric(18,2),
  Bill_SrvChrg_Perc numeric(18,4),
  Bill_SrvChrg_Amt numeric(18,2),
  Bill_Round_Off_Amt numeric(18,2),
  Bill_Total_Qty numeric(18,3),
  Bill_is_Compliment smallint,
  Bill_is_Printed smallint,
  Bill_Time timestamp,
  Bill_Status smallint,
  Bill_Comp int,
  Bill_Loca int,
  User_Id citext,
  Ctr_Code citext,
  Ts timestamp,
  Bill_split_bno_pk int
);

create table Tran_Ticket_Dtl (
  Bill_No int,
  Bill_Ord_No int,
  Bill_Sno int,
  Bill_Item_Code int,
  Bill_Qty numeric(18,3),
  Bill_Void_Qty numeric(18,3),
  Bill_Selling numeric(18,2),
  Bill_Taxable_Selling numeric(18,4),
  Bill_Taxable_PurcAmt numeric(18,4),
  Bill_Mast_Selling numeric(18,2),
  Bill_MRP numeric(18,2),
  Bill_Formula_Id int,
  Bill_Basic_Amt numeric(18,2),
  Bill_Item_Disc_Perc numeric(18,4),
  Bill_Item_Disc_Amt numeric(18,2),
  Bill_Vat_Perc numeric(18,4),
  Bill_Vat_Amt numeric(18,2),
  Bill_Cash_Disc1_Amt numeric(18,2),
  Bill_SrvTax_Amt numeric(18,2),
  Bill_SrvChrg_Amt numeric(18,2),
  Bill_Net_Amt numeric(18,2),
  Bill_Ord_Time timestamp,
  Bill_is_Compliment smallint,
  Bill_is_Void smallint,
  Bill_Comp int,
  Bill_Loca int,
  Ts timestamp,
  Bill_SGst_Amt numeric(18,2),
  Bill_CGst_Amt numeric(18,2),
  Bill_split_bno_pk int
);

create table Tran_Ticket_Head_Note (
  Bill_No int,
  Bill_Note citext
);

create table Tran_Ticket_Dtl_Note (
  Bill_No int,
  Bill_Ord_No int,
  Bill_Sno int,
  Bill_Note citext
);

create table Tran_Sales_Head (
  Bill_No int primary key,
  Bill_Ref_No int,
  Bill_Date timestamp,
  Bill_Order_Type int,
  Bill_Table_No int,
  Bill_Steward_Code int,
  Bill_Cust_Code int,
  Bill_Net_Amt numeric(18,2),
  Bill_Basic_Amt numeric(18,2),
  Bill_Item_Disc_Amt numeric(18,2),
  Bill_Vat_Amt numeric(18,2),
  Bill_Cash_Disc1_Perc numeric(18,4),
  Bill_Cash_Disc1_Amt numeric(18,2),
  Bill_SrvTax_Perc numeric(18,4),
  Bill_SrvTax_Amt numeric(18,2),
  Bill_SrvChrg_Perc numeric(18,4),
  Bill_SrvChrg_Amt numeric(18,2),
  Bill_Round_Off_Amt numeric(18,2),
  Bill_Total_Qty numeric(18,3),
  Bill_is_Compliment smallint,
  Bill_is_Printed smallint,
  Bill_Time timestamp,
  Bill_Status smallint,
  Bill_Comp int,
  Bill_Loca int,
  Bill_AccVouc_No int,
  User_Id citext,
  Ctr_Code citext,
  Ts timestamp,
  Bill_split_bno_pk int,
  Bill_Book_Type int default 1
);

create table Tran_Sales_Dtl (
  Bill_No int,
  Bill_Ord_No int,
  Bill_Sno int,
  Bill_Item_Code int,
  Bill_Qty numeric(18,3),
  Bill_Void_Qty numeric(18,3),
  Bill_Selling numeric(18,2),
  Bill_Taxable_Selling numeric(18,4),
  Bill_Taxable_PurcAmt numeric(18,4),
  Bill_Mast_Selling numeric(18,2),
  Bill_MRP numeric(18,2),
  Bill_Formula_Id int,
  Bill_Basic_Amt numeric(18,2),
  Bill_Item_Disc_Perc numeric(18,4),
  Bill_Item_Disc_Amt numeric(18,2),
  Bill_Vat_Perc numeric(18,4),
  Bill_Vat_Amt numeric(18,2),
  Bill_SGst_Amt numeric(18,2),
  Bill_CGst_Amt numeric(18,2),
  Bill_Cash_Disc1_Amt numeric(18,2),
  Bill_SrvTax_Amt numeric(18,2),
  Bill_SrvChrg_Amt numeric(18,2),
  Bill_Net_Amt numeric(18,2),
  Bill_Ord_Time timestamp,
  Bill_is_Compliment smallint,
  Bill_Comp int,
  Bill_Loca int,
  Ts timestamp,
  Bill_Batch_Code int,
  Bill_split_bno_pk int
);

create table Tran_Sales_Head_Note (
  Bill_No int,
  Bill_Note citext
);

create table Tran_Sales_Dtl_Note (
  Bill_No int,
  Bill_Ord_No int,
  Bill_Sno int,
  Bill_Note citext
);

-- Bill_Paym_Ref_Date is text: it receives a card's expiry or ''.
create table Tran_Paym_Dtl (
  Bill_Paym_No int,
  Bill_Paym_Sess_Code int,
  Bill_Paym_Tran_Type int,
  Bill_Paym_Tran_No int,
  Bill_Paym_TenderType int,
  Bill_Paym_TenderCode int,
  Bill_Paym_Amount numeric(18,2),
  Bill_Paym_Tender numeric(18,2),
  Bill_Paym_Balance numeric(18,2),
  Bill_Paym_Ledger int,
  Bill_Paym_SrvPerc numeric(18,4),
  Bill_Paym_SrvAmt numeric(18,2),
  Bill_Paym_Ref_Name citext,
  Bill_Paym_Ref_Date citext,
  Bill_Paym_Ref_Number citext,
  User_Id citext,
  Ctr_Code citext,
  Ts timestamp
);

create table Tran_Stock_Ledger (
  StkLed_Tran_Type int,
  StkLed_Tran_Dt timestamp,
  StkLed_Tran_No int,
  StkLed_Tran_RefNo int,
  StkLed_Tran_Slno int,
  StkLed_BatchDtl_Code int,
  StkLed_Item_Code int,
  StkLed_Qty numeric(18,3),
  StkLed_Free_Qty numeric(18,3),
  StkLed_Comp int,
  StkLed_Loca int,
  Ts timestamp
);

create table Mast_Item_Batch_Dtl (
  BatchDtl_Code int primary key,
  BatchDtl_Item_Code int,
  BatchDtl_Batch_Code int,
  BatchDtl_Recd_Qty numeric(18,3),
  BatchDtl_Cur_Stock numeric(18,3),
  BatchDtl_Tran_Type int,
  BatchDtl_Tran_Dt timestamp,
  BatchDtl_Tran_No int,
  BatchDtl_Pur_Cost numeric(18,4),
  BatchDtl_Pur_Taxable numeric(18,4),
  BatchDtl_Pur_Tax_Amt numeric(18,4),
  BatchDtl_Selling numeric(18,2),
  BatchDtl_Sal_Taxable numeric(18,4),
  BatchDtl_Sal_Tax_Amt numeric(18,4),
  BatchDtl_ROI numeric(18,4),
  BatchDtl_Profit numeric(18,4),
  BatchDtl_Comp int,
  BatchDtl_Loca int,
  Ts timestamp
);

-- Held bills; empty copies Tmp_Hs_<n> / Tmp_Hd_<n> are made from these on first use.
create table Tran_Hold_Head (
  Hold_Screen_Code int,
  Hold_Ctr citext,
  Hold_No int,
  Hold_Dt timestamp,
  Hold_Amount numeric(18,2),
  Hold_Ref_Name citext,
  Hold_All_Control_Data text,
  Ts timestamp
);

create table Tran_Hold_Dtl (
  Hold_Screen_Code int,
  Hold_No int,
  Hold_Sno int,
  Hold_Grid_Data text,
  Ts timestamp
);

-- Filled by Sp_Pruchase_PO_Status for the purchase-order status report.
create table Tmp_Purchase_Po_Status (
  Purc_No int,
  Purc_Date timestamp,
  Purc_Ref_No int,
  Purc_Sno int,
  Item_Code int,
  Item_Id citext,
  Item_Name citext,
  Item_Type int,
  Maj_Code int,
  Min_Code int,
  Int_Code int,
  Purc_Recd_Qty numeric(18,3),
  PurOrd_Qty numeric(18,3),
  PO_Status citext,
  Dist_Code int,
  Dist_Name citext,
  Purc_Inv_No citext,
  Purc_Inv_Dt timestamp,
  PurOrd_No int,
  PurOrd_Ref_No int,
  PurOrd_Date timestamp
);

-- The update database's service packs (read only when the database is newer than the program).
create table ElviLinUpdates.Rlx_Updates (
  Updt_ServicePack bytea
);

---------------------------------------------------------------------------------------------------
-- Masters, purchase, stock and audit
---------------------------------------------------------------------------------------------------
create table Mast_IBarCode (
  ibar_barcode_value citext,
  ibar_Batch_Code int,
  ibar_batch_no citext,
  ibar_BatchDtl_code int,
  ibar_cust_Offer citext,
  ibar_exp_dt timestamp,
  ibar_Item_Code int,
  ibar_mrp numeric(18,2),
  ibar_pkd_dt timestamp,
  ibar_Selling numeric(18,2),
  Ts timestamp
);

create table Mast_Item_Eancode (
  Item_BatchCode int,
  Item_Code int,
  Item_EanCode citext,
  Ts timestamp
);

create table Mast_Area (
  Area_Code int,
  Area_Id citext,
  Area_Name citext,
  Area_Status smallint,
  Ts timestamp
);

create table Mast_Category_Inter (
  Int_Code int,
  Int_Id citext,
  Int_Name citext,
  Int_Status smallint,
  Ts timestamp
);

create table Mast_Category_Minor (
  Min_Code int,
  Min_Id citext,
  Min_Name citext,
  Min_Status smallint,
  Ts timestamp
);

create table Mast_Company (
  Comp_Code int,
  Comp_Name citext,
  Comp_Phone citext,
  Comp_Status smallint,
  Comp_Tin citext
);

create table Mast_Delivery_Boy (
  DelBoy_Code int,
  DelBoy_Id citext,
  DelBoy_Mobile citext,
  DelBoy_Name citext,
  DelBoy_Status smallint,
  Ts timestamp
);

create table Mast_Discount (
  Dis_Code int,
  Dis_Id citext,
  Dis_Name citext,
  Dis_Perc numeric(18,4),
  Dis_Status smallint,
  Ts timestamp
);

create table Mast_Distributor (
  Dist_Address_1 citext,
  Dist_Address_2 citext,
  Dist_Address_3 citext,
  Dist_City citext,
  Dist_Code int,
  Dist_Cont_Person citext,
  Dist_Credit_Days int,
  Dist_Email citext,
  Dist_Formula int,
  Dist_GST_Number citext,
  Dist_Id citext,
  Dist_Mobile_1 citext,
  Dist_Mobile_2 citext,
  Dist_Name citext,
  Dist_Payable_Name citext,
  Dist_Payment_Mode int,
  Dist_Phone_1 citext,
  Dist_Phone_2 citext,
  Dist_PinCode citext,
  Dist_Place citext,
  Dist_Purc_Type int,
  Dist_State int,
  Dist_Status smallint,
  Ts timestamp
);

-- States of the distributor master (Dist_State), by GST state code.
create table Mast_State (
  State_Code int primary key,
  State_Name citext
);

create table Mast_Item_Type (
  Item_Type_Code int,
  Item_Type_Name citext,
  Item_Type_Status smallint
);

create table Mast_Location (
  Loca_Code int,
  Loca_Comp_Code int,
  Loca_Name citext,
  Loca_Status smallint
);

create table Mast_Screen (
  Screen_Code int,
  Screen_Name citext
);

create table Mast_Security_Previlage (
  Previlage_Code int,
  Previlage_Def_Value numeric(18,2),
  Previlage_Name citext,
  Previlage_Screen_Code int
);

create table Mast_Item_Variant_Head (
  Var_Brand_Conf smallint,
  Var_Colour_Conf smallint,
  Var_Design_Conf smallint,
  Var_Size_Conf smallint,
  Var_Style_Conf smallint
);

create table Tran_Salesret_Dtl (
  Ctr_Code citext,
  SalRet_Basic_Amt numeric(18,2),
  SalRet_Batch_Code int,
  SalRet_Cash_Disc1_Amt numeric(18,2),
  SalRet_Cust_Offer citext,
  SalRet_formula_id int,
  SalRet_Item_Code int,
  SalRet_Item_Disc_Amt numeric(18,2),
  SalRet_Item_Disc_Perc numeric(18,4),
  SalRet_Mast_Selling numeric(18,2),
  SalRet_MRP numeric(18,2),
  SalRet_Net_Amt numeric(18,2),
  SalRet_No int,
  SalRet_Qty numeric(18,3),
  SalRet_Selling numeric(18,2),
  SalRet_Sno int,
  SalRet_Vat_Amt numeric(18,2),
  SalRet_Vat_Perc numeric(18,4)
);

create table Tran_Salesret_Head (
  Ctr_Code citext,
  SalRet_Basic_Amt numeric(18,2),
  SalRet_Book_Type int,
  SalRet_Cash_Disc1_Amt numeric(18,2),
  SalRet_Cash_Disc1_Perc numeric(18,4),
  SalRet_Cust_Code int,
  SalRet_Date timestamp,
  SalRet_Item_Disc_Amt numeric(18,2),
  SalRet_Net_Amt numeric(18,2),
  SalRet_No int,
  SalRet_Profit_Amt numeric(18,2),
  SalRet_Ref_No int,
  SalRet_Round_Off_Amt numeric(18,2),
  SalRet_Status smallint,
  SalRet_Time timestamp,
  SalRet_Total_Qty numeric(18,3),
  SalRet_Vat_Amt numeric(18,2),
  User_Id citext
);

create table Acc_Ledger (
  Ledger_Code int,
  Ledger_Name citext
);

create table Mast_Branch (
  Branch_Address_1 citext,
  Branch_Address_2 citext,
  Branch_Address_3 citext,
  Branch_City citext,
  Branch_Code int,
  Branch_Id citext,
  Branch_Name citext,
  Branch_Phone_1 citext,
  Branch_PinCode citext,
  Branch_Place citext
);

create table Mast_Brand (
  Brand_code int,
  Brand_Id citext,
  Brand_Name citext
);

create table Mast_Dist_Item_Dtl (
  DistItem_BatchDtl_Code int,
  DistItem_Cost numeric(18,4),
  DistItem_Dept citext,
  DistItem_Dist_Code int,
  DistItem_Free_For numeric(18,3),
  DistItem_Free_Qty numeric(18,3),
  DistItem_Item_Code int,
  DistItem_Item_Disc2_Perc numeric(18,4),
  DistItem_Item_Disc_Perc numeric(18,4),
  DistItem_Last_Tran_No int,
  DistItem_Mrp numeric(18,2),
  DistItem_ROI numeric(18,4),
  DistItem_Selling numeric(18,2),
  DistItem_Tot_Perc numeric(18,4),
  DistItem_Vat_Perc numeric(18,4),
  Ts timestamp
);

create table Mast_Dist_Item_Head (
  DistItem_Cash_Disc_Perc1 numeric(18,4),
  DistItem_Cash_Disc_Perc2 numeric(18,4),
  DistItem_Dist_Code int,
  DistItem_Last_Tran_No int,
  DistItem_TOT_OnMrp smallint,
  DistItem_Tot_Perc numeric(18,4),
  Ts timestamp
);

create table Mast_Floor (
  Floor_Code int,
  Floor_Id citext,
  Floor_Name citext
);

create table Mast_Item_Batch (
  Batch_Code int,
  Batch_Cust_Off citext,
  Batch_Mrp numeric(18,2),
  Batch_Selling numeric(18,2)
);

create table Mast_Item_Variant_Dtl (
  Ts timestamp,
  Var_BatchDtl_Code int,
  Var_BatchSum_Code int,
  Var_Brand_Code int,
  Var_Code int,
  Var_Colour_Code int,
  Var_Design_Code citext,
  Var_Gender_Code int,
  Var_Id citext,
  Var_Item_Code int,
  Var_Item_Disc_Amt numeric(18,2),
  Var_Item_Disc_Perc numeric(18,4),
  Var_Material_Code int,
  Var_Size_Code int,
  Var_Style_Code int
);

create table Mast_Lr_Status (
  Status_code int,
  Status_Name citext
);

create table Mast_Mfr (
  Mfr_Code int,
  Mfr_Id citext,
  Mfr_Name citext
);

create table Out_Distributor (
  Ctr_Code citext,
  Out_AccVouc_No int,
  Out_Amt numeric(18,2),
  Out_Book_Type int,
  Out_Comp int,
  Out_Date timestamp,
  Out_Dis_Amt numeric(18,2),
  Out_Dist_Code int,
  Out_Loca int,
  Out_No int,
  Out_Paym_Ref_Dt timestamp,
  Out_Paym_Ref_Name citext,
  Out_Paym_Ref_No citext,
  Out_Paym_Type int,
  Out_Ref_Amt numeric(18,2),
  Out_Ref_Date timestamp,
  Out_Ref_No citext,
  Out_Seq_No int,
  Out_Tran_Type int,
  Ts timestamp,
  User_Id citext
);

create table Out_Distributor_Dtl (
  Out_Comp int,
  Out_Dist_Code int,
  Out_Loca int,
  Out_Ref_Amt numeric(18,2),
  Out_Ref_No int,
  Out_Ref_Type int,
  Out_Tran_No int,
  Out_Tran_Type int,
  Ts timestamp
);

create table Tran_Lr_Dtl (
  LR_Inv_No citext,
  Lr_No_Of_Packages int,
  Lr_Purc_No int,
  Lr_Seq_No int,
  LR_Sno int,
  Lr_Status smallint
);

create table Tran_Lr_Head (
  Lr_Date timestamp,
  Lr_Dist_Code int,
  LR_Inv_Amt numeric(18,2),
  LR_Lr_No int,
  Lr_No_Of_Packages int,
  Lr_Seq_No int,
  Lr_Seq_Ref_No int,
  Lr_Status smallint
);

create table Tran_Purack_Dtl (
  Purack_Date timestamp,
  PurAck_Dist_Code int,
  PurAck_Inv_Amt numeric(18,2),
  PurAck_Inv_Date timestamp,
  PurAck_Inv_No citext,
  PurAck_No int,
  PurAck_Purc_No int,
  PurAck_Ref_No int,
  PurAck_Sno int
);

create table Tran_Purc_Dtl (
  Purc_AddlCess_Amt numeric(18,2),
  Purc_Basic_Amt numeric(18,2),
  Purc_BatchDtl_Code int,
  Purc_Billed_Qty numeric(18,3),
  Purc_Book_Type int,
  Purc_Cash_Disc1_Amt numeric(18,2),
  Purc_Cash_Disc2_Amt numeric(18,2),
  Purc_Cess_Amt numeric(18,2),
  Purc_Cgst_Amt numeric(18,2),
  Purc_Comp int,
  Purc_Conv_Code int,
  Purc_Conv_Qty numeric(18,3),
  Purc_Cost numeric(18,4),
  Purc_Formula_Id int,
  Purc_Free_Qty numeric(18,3),
  Purc_Freight_Amt numeric(18,2),
  Purc_Item_Code int,
  Purc_Item_Disc2_Amt numeric(18,2),
  Purc_Item_Disc2_Perc numeric(18,4),
  Purc_Item_Disc_Amt numeric(18,2),
  Purc_Item_Disc_Perc numeric(18,4),
  Purc_Loca int,
  Purc_Mrp numeric(18,2),
  Purc_Net_Amt numeric(18,2),
  Purc_No int,
  Purc_Packing_Amt numeric(18,2),
  Purc_Prev_BatchDtl_Code int,
  Purc_Recd_Qty numeric(18,3),
  Purc_Selling numeric(18,2),
  Purc_Sgst_Amt numeric(18,2),
  Purc_Sno int,
  Purc_Taxable_Cost numeric(18,4),
  Purc_Vat_Amt numeric(18,2),
  Purc_Vat_Perc numeric(18,4),
  Ts timestamp
);

create table Tran_Purc_Head (
  Ctr_Code citext,
  Purc_AccVouc_No int,
  Purc_AddlCess_Amt numeric(18,2),
  Purc_AddlCess_Perc numeric(18,4),
  Purc_Basic_Amt numeric(18,2),
  Purc_Book_Type int,
  Purc_Cash_Disc1_Amt numeric(18,2),
  Purc_Cash_Disc1_Perc numeric(18,4),
  Purc_Cash_Disc2_Amt numeric(18,2),
  Purc_Cash_Disc2_Perc numeric(18,4),
  Purc_Cess_Amt numeric(18,2),
  Purc_Cess_Perc numeric(18,4),
  Purc_Comp int,
  Purc_Date timestamp,
  Purc_Dist_Code int,
  Purc_Freight_Amt numeric(18,2),
  Purc_Freight_Payable smallint,
  Purc_Inv_Amt numeric(18,2),
  Purc_Inv_Dt timestamp,
  Purc_Inv_No citext,
  Purc_Item_Disc2_Amt numeric(18,2),
  Purc_Item_Disc_Amt numeric(18,2),
  Purc_Loca int,
  Purc_Manual_Add1_Amt numeric(18,2),
  Purc_Manual_Add2_Amt numeric(18,2),
  Purc_Manual_Add3_Amt numeric(18,2),
  Purc_Manual_Disc1_Amt numeric(18,2),
  Purc_Manual_Disc2_Amt numeric(18,2),
  Purc_Manual_Disc3_Amt numeric(18,2),
  Purc_Net_Amt numeric(18,2),
  Purc_No int,
  Purc_Packing_Amt numeric(18,2),
  Purc_Packing_Payable smallint,
  Purc_Ref_No int,
  Purc_Remarks citext,
  Purc_Round_Off_Amt numeric(18,2),
  Purc_Status smallint,
  Purc_Type int,
  Purc_Vat_Amt numeric(18,2),
  Ts timestamp,
  User_Id citext
);

create table Tran_PurcOrd_Dtl (
  Purord_Item_code int,
  PurOrd_Mrp numeric(18,2),
  PurOrd_No int,
  PurOrd_Qty numeric(18,3)
);

create table Tran_PurcOrd_Head (
  PurOrd_Date timestamp,
  PurOrd_dist_code int,
  PurOrd_No int,
  PurOrd_Ref_No int,
  PurOrd_Status smallint
);

create table Tran_PurcRet_Dtl (
  PurRet_Basic_Amt numeric(18,2),
  PurRet_Batch_Code int,
  PurRet_Cash_Disc1_Amt numeric(18,2),
  PurRet_Cash_Disc2_Amt numeric(18,2),
  PurRet_Cgst_Amt numeric(18,2),
  PurRet_Comp int,
  PurRet_Cost numeric(18,4),
  PurRet_Formula_Id int,
  PurRet_Freight_Amt numeric(18,2),
  PurRet_Item_Code int,
  PurRet_Item_Disc2_Amt numeric(18,2),
  PurRet_Item_Disc2_Perc numeric(18,4),
  PurRet_Item_Disc_Amt numeric(18,2),
  PurRet_Item_Disc_Perc numeric(18,4),
  PurRet_Loca int,
  PurRet_Net_Amt numeric(18,2),
  PurRet_No int,
  PurRet_Qty numeric(18,3),
  PurRet_Sgst_Amt numeric(18,2),
  PurRet_Sno int,
  PurRet_Taxable_Cost numeric(18,4),
  PurRet_Vat_Amt numeric(18,2),
  PurRet_Vat_Perc numeric(18,4),
  Ts timestamp
);

create table Tran_PurcRet_Head (
  Ctr_Code citext,
  PurRet_AccVouc_No int,
  PurRet_Basic_Amt numeric(18,2),
  PurRet_Book_Type int,
  PurRet_Cash_Disc1_Amt numeric(18,2),
  PurRet_Cash_Disc1_Perc numeric(18,4),
  PurRet_Cash_Disc2_Amt numeric(18,2),
  PurRet_Cash_Disc2_Perc numeric(18,4),
  PurRet_Comp int,
  PurRet_Date timestamp,
  PurRet_Dist_Code int,
  PurRet_Freight_Amt numeric(18,2),
  PurRet_Item_Disc2_Amt numeric(18,2),
  PurRet_Item_Disc_Amt numeric(18,2),
  PurRet_Loca int,
  PurRet_Manual_Add1_Amt numeric(18,2),
  PurRet_Manual_Add2_Amt numeric(18,2),
  PurRet_Manual_Add3_Amt numeric(18,2),
  PurRet_Manual_Disc1_Amt numeric(18,2),
  PurRet_Manual_Disc2_Amt numeric(18,2),
  PurRet_Manual_Disc3_Amt numeric(18,2),
  PurRet_Net_Amt numeric(18,2),
  PurRet_No int,
  PurRet_Ref_No int,
  PurRet_Remarks citext,
  PurRet_Round_Off_Amt numeric(18,2),
  PurRet_Status smallint,
  PurRet_Type int,
  PurRet_Vat_Amt numeric(18,2),
  Ts timestamp,
  User_Id citext
);

create table Tran_PurcRn_Dtl (
  PurRn_Basic_Amt numeric(18,2),
  PurRn_BatchDtl_Code int,
  PurRn_Billed_Qty numeric(18,3),
  PurRn_Cash_Disc1_Amt numeric(18,2),
  PurRn_Cash_Disc2_Amt numeric(18,2),
  PurRn_Cgst_Amt numeric(18,2),
  PurRn_Comp int,
  PurRn_Conv_Code int,
  PurRn_Conv_Qty numeric(18,3),
  PurRn_Cost numeric(18,4),
  PurRn_Formula_Id int,
  PurRn_Free_Qty numeric(18,3),
  PurRn_Freight_Amt numeric(18,2),
  PurRn_Item_Code int,
  PurRn_Item_Disc2_Amt numeric(18,2),
  PurRn_Item_Disc2_Perc numeric(18,4),
  PurRn_Item_Disc_Amt numeric(18,2),
  PurRn_Item_Disc_Perc numeric(18,4),
  PurRn_Loca int,
  PurRn_Net_Amt numeric(18,2),
  PurRn_No int,
  PurRn_Prev_BatchDtl_Code int,
  PurRn_Recd_Qty numeric(18,3),
  PurRn_Sgst_Amt numeric(18,2),
  PurRn_Sno int,
  PurRn_Taxable_Cost numeric(18,4),
  PurRn_Vat_Amt numeric(18,2),
  PurRn_Vat_Perc numeric(18,4),
  Ts timestamp
);

create table Tran_PurcRn_Head (
  Ctr_Code citext,
  PurRn_Basic_Amt numeric(18,2),
  PurRn_Book_Type int,
  PurRn_Cash_Disc1_Amt numeric(18,2),
  PurRn_Cash_Disc1_Perc numeric(18,4),
  PurRn_Cash_Disc2_Amt numeric(18,2),
  PurRn_Cash_Disc2_Perc numeric(18,4),
  PurRn_Comp int,
  PurRn_Date timestamp,
  PurRn_Dist_Code int,
  PurRn_Doc_Amt numeric(18,2),
  PurRn_Doc_Dt timestamp,
  PurRn_Doc_no citext,
  PurRn_Freight_Amt numeric(18,2),
  PurRn_Item_Disc2_Amt numeric(18,2),
  PurRn_Item_Disc_Amt numeric(18,2),
  PurRn_Loca int,
  PurRn_Manual_Add1_Amt numeric(18,2),
  PurRn_Manual_Add2_Amt numeric(18,2),
  PurRn_Manual_Add3_Amt numeric(18,2),
  PurRn_Manual_Disc1_Amt numeric(18,2),
  PurRn_Manual_Disc2_Amt numeric(18,2),
  PurRn_Manual_Disc3_Amt numeric(18,2),
  PurRn_Net_Amt numeric(18,2),
  PurRn_No int,
  PurRn_Pur_Type int,
  PurRn_Ref_No int,
  PurRn_Round_Off_Amt numeric(18,2),
  PurRn_Status smallint,
  PurRn_Vat_Amt numeric(18,2),
  Ts timestamp,
  User_Id citext
);

create table Tran_Sti_Dtl (
  Sti_BatchDtl_Code int,
  Sti_Cost numeric(18,4),
  Sti_Item_Code int,
  Sti_Net_Amt numeric(18,2),
  Sti_No int,
  Sti_Qty numeric(18,3),
  Sti_Sno int,
  Sti_Taxable_Cost numeric(18,4)
);

create table Tran_Sti_Head (
  Ctr_Code citext,
  Sti_Branch_Code int,
  Sti_Date timestamp,
  Sti_Net_Amt numeric(18,2),
  Sti_No int,
  Sti_Ref_No int,
  Sti_Status smallint,
  STI_Sto_Amt numeric(18,2),
  STI_Sto_Dt timestamp,
  STI_Sto_no int,
  User_Id citext
);

create table Tran_Sto_Dtl (
  Sto_Batch_Code int,
  Sto_Cost numeric(18,4),
  Sto_Item_Code int,
  Sto_Net_Amt numeric(18,2),
  Sto_No int,
  Sto_Qty numeric(18,3),
  Sto_Sno int,
  Sto_Taxable_Cost numeric(18,4)
);

create table Tran_Sto_Head (
  Ctr_Code citext,
  Sto_Branch_Code int,
  Sto_Date timestamp,
  Sto_Net_Amt numeric(18,2),
  Sto_No int,
  Sto_Ref_No int,
  Sto_Status smallint,
  User_Id citext
);

create table Tran_Track_Transaction (
  Source_Tran_No int,
  Source_Tran_Sno int,
  Source_Type citext,
  Target_Tran_No int,
  Target_Tran_Qty numeric(18,3),
  Target_Tran_Sno int,
  Target_Type citext
);

create table Elvilin_Audit.Aud_Master (
  Aud_Ctr_Code citext,
  Aud_Date timestamp,
  Aud_Login citext,
  Aud_No int,
  Aud_Tran_Action citext,
  Aud_Tran_Id citext,
  Aud_Tran_Name citext,
  Aud_Tran_No int,
  Aud_Tran_Type citext
);

create table Elvilin_Audit.Aud_Tran_Dtl (
  Aud_Action citext,
  Aud_Basic_Amt numeric(18,2),
  Aud_Cash_Disc1_Amt numeric(18,2),
  Aud_Cash_Disc2_Amt numeric(18,2),
  Aud_Cost numeric(18,4),
  Aud_Exchange_amt numeric(18,2),
  Aud_Free_Qty numeric(18,3),
  Aud_Freight_Amt numeric(18,2),
  Aud_Item_Code int,
  Aud_Item_Disc2_Amt numeric(18,2),
  Aud_Item_Disc2_Perc numeric(18,4),
  Aud_Item_Disc_Amt numeric(18,2),
  Aud_Item_Disc_Perc numeric(18,4),
  Aud_MRP numeric(18,2),
  Aud_Net_Amt numeric(18,2),
  Aud_No int,
  Aud_Old_Basic_Amt numeric(18,2),
  Aud_Old_Cash_Disc1_Amt numeric(18,2),
  Aud_Old_Cash_Disc2_Amt numeric(18,2),
  Aud_Old_Cost numeric(18,4),
  Aud_Old_Exchange_Amt numeric(18,2),
  Aud_Old_Free_Qty numeric(18,3),
  Aud_Old_Freight_Amt numeric(18,2),
  Aud_Old_Item_Disc2_Amt numeric(18,2),
  Aud_Old_Item_Disc2_Perc numeric(18,4),
  Aud_Old_Item_Disc_Amt numeric(18,2),
  Aud_Old_Item_Disc_Perc numeric(18,4),
  Aud_Old_Mrp numeric(18,2),
  Aud_Old_Net_Amt numeric(18,2),
  Aud_Old_Packing_Amt numeric(18,2),
  Aud_Old_Qty numeric(18,3),
  Aud_Old_Selling numeric(18,2),
  Aud_Old_Vat_Amt numeric(18,2),
  Aud_Old_Vat_Perc numeric(18,4),
  Aud_Old_Void_Qty numeric(18,3),
  Aud_Packing_Amt numeric(18,2),
  Aud_Qty numeric(18,3),
  Aud_Selling numeric(18,2),
  Aud_Vat_Amt numeric(18,2),
  Aud_Vat_Perc numeric(18,4),
  Aud_Void_Qty numeric(18,3)
);

create table Elvilin_Audit.Aud_Tran_Head (
  Aud_Basic_Amt numeric(18,2),
  Aud_Cash_Disc1_Amt numeric(18,2),
  Aud_Cash_Disc1_Perc numeric(18,4),
  Aud_Cash_Disc2_Amt numeric(18,2),
  Aud_Cash_Disc2_Perc numeric(18,4),
  Aud_Exchange_amt numeric(18,2),
  Aud_Freight_Amt numeric(18,2),
  Aud_Item_Disc2_Amt numeric(18,2),
  Aud_Item_Disc_Amt numeric(18,2),
  Aud_Manual_Add1_Amt numeric(18,2),
  Aud_Manual_Add2_Amt numeric(18,2),
  Aud_Manual_Add3_Amt numeric(18,2),
  Aud_Manual_Disc1_Amt numeric(18,2),
  Aud_Manual_Disc2_Amt numeric(18,2),
  Aud_Manual_Disc3_Amt numeric(18,2),
  Aud_Net_Amt numeric(18,2),
  Aud_No int,
  Aud_Packing_Amt numeric(18,2),
  Aud_Party_Name citext,
  Aud_Paym_Cash_Tender numeric(18,2),
  Aud_Redeem_Dis_Amt numeric(18,2),
  Aud_Round_Off_Amt numeric(18,2),
  Aud_Total_Qty numeric(18,3),
  Aud_Vat_Amt numeric(18,2)
);

