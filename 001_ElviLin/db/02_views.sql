-- Views the program reads (their columns are the ones it reads).

-- One row per settled bill: its payments by tender type (ModTender's Enum: 1 Cash, 2 Cheque,
-- 3 Credit sale, 4 Credit card, 5 Coupon, 6 Due bill, 13 Credit note) and the cheque/card details.
create view View_Bill_Payment as
select Bill_Paym_Tran_No,
       max(Bill_Paym_Sess_Code) as Bill_Paym_Sess_Code,
       sum(case when Bill_Paym_TenderType = 1 then Bill_Paym_Amount else 0 end) as Cash,
       sum(case when Bill_Paym_TenderType = 2 then Bill_Paym_Amount else 0 end) as Cheque,
       sum(case when Bill_Paym_TenderType = 3 then Bill_Paym_Amount else 0 end) as Credit,
       sum(case when Bill_Paym_TenderType = 4 then Bill_Paym_Amount else 0 end) as CreditCard,
       sum(case when Bill_Paym_TenderType = 5 then Bill_Paym_Amount else 0 end) as Coupon,
       sum(case when Bill_Paym_TenderType = 6 then Bill_Paym_Amount else 0 end) as DueBill,
       sum(case when Bill_Paym_TenderType = 13 then Bill_Paym_Amount else 0 end) as CreditNote,
       sum(case when Bill_Paym_TenderType = 5 then Bill_Paym_Balance else 0 end) as Coupon_Excess,
       max(case when Bill_Paym_TenderType = 2 then Bill_Paym_Ref_Name end) as ChqBankName,
       max(case when Bill_Paym_TenderType = 2 then Bill_Paym_Ref_Date end) as ChqDate,
       max(case when Bill_Paym_TenderType = 2 then Bill_Paym_Ref_Number end) as ChqNo,
       max(case when Bill_Paym_TenderType = 4 then Bill_Paym_Ref_Number end) as CardNo
from Tran_Paym_Dtl
where Bill_Paym_Tran_Type = 15
group by Bill_Paym_Tran_No;

-- The same for sales returns (transaction type 27).
create view View_SalRet_Payment as
select Bill_Paym_Tran_No as SalRet_Paym_Tran_No,
       min(Bill_Paym_TenderType) as SalRet_Paym_Type,
       sum(Bill_Paym_SrvAmt) as SalRet_Paym_SrvChrg_Amt,
       sum(case when Bill_Paym_TenderType = 1 then Bill_Paym_Amount else 0 end) as Cash,
       sum(case when Bill_Paym_TenderType = 3 then Bill_Paym_Amount else 0 end) as Credit,
       sum(case when Bill_Paym_TenderType = 13 then Bill_Paym_Amount else 0 end) as CreditNote
from Tran_Paym_Dtl
where Bill_Paym_Tran_Type = 27
group by Bill_Paym_Tran_No;

-- Open tickets and settled bills together (session item report). Pending = 0 marks the open
-- tickets: the report adds them with "or d.Pending = 0" when it covers the open session.
create view View_Ticket_Head as
select Bill_No, Bill_Date, Bill_Order_Type, Bill_Net_Amt, User_Id, Ctr_Code, 0 as Pending from Tran_Ticket_Head
union all
select Bill_No, Bill_Date, Bill_Order_Type, Bill_Net_Amt, User_Id, Ctr_Code, 1 from Tran_Sales_Head;

create view View_Ticket_Dtl as
select Bill_No, Bill_Item_Code, Bill_Qty, Bill_Void_Qty, Bill_Selling, Bill_Item_Disc_Perc, Bill_Basic_Amt, Bill_Net_Amt, 0 as Pending from Tran_Ticket_Dtl
union all
select Bill_No, Bill_Item_Code, Bill_Qty, Bill_Void_Qty, Bill_Selling, Bill_Item_Disc_Perc, Bill_Basic_Amt, Bill_Net_Amt, 1 from Tran_Sales_Dtl;

-- Each item with its kitchen (printer), for kitchen-wise KOT printing.
create view View_ItemKitchen as
select Item_Code, Item_Kitchen, Kn_Code, Kn_Name, Kn_Printer_Name
from Mast_Item inner join Mast_Kitchen on Kn_Code = Item_Kitchen;

-- Item variants with their brand (style, colour and size masters are not part of this edition).
create view View_item_variant_Dtl as
select Var_Code, Var_Id, Var_Item_Code, Brand_Name, null::citext as Style_Name, Var_Design_Code,
       null::citext as Colour_Name, null::citext as Size_Name, Var_BatchSum_Code, Var_BatchDtl_Code
from Mast_Item_Variant_Dtl left outer join Mast_Brand on Brand_Code = Var_Brand_Code;
