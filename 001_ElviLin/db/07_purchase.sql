-- Purchase entry (FrmPurchase, menu 6001, screen 16): its screen, function keys as on the masters
-- (programs screen x 10 + 1 Find, 2 Save, 3 Clear, 4 Exit on F3, F6, F9, F12), the purchase number
-- and batch header counters, and the purchase calculation (ModItemGrid_Const.Calc_Total, formula
-- category 1). Formula 0, the formula of a distributor whose Dist_Formula is left at 0: calcs 2
-- item discount (Item_Discount_Perc_1), 3 cash discount (bill-wise, totals rows 43/44) and 4 tax
-- (Tax_Perc, added to the net), each lowering or raising the net cost (Calc_Profitperc).
insert into Mast_Screen (Screen_Code, Screen_Name)
select 16, 'Purchase' where not exists (select 1 from Mast_Screen where Screen_Code = 16);
insert into Mast_Func_Prog_Value (Prg_Screen_Code, Prg_Code, Prg_Name, Prg_Name_Display, Prg_Desc, Prg_Display_Order)
select 16, 160 + p, n, n, n, p
from (values (1, 'Find'), (2, 'Save'), (3, 'Clear'), (4, 'Exit')) Programs(p, n)
where not exists (select 1 from Mast_Func_Prog_Value where Prg_Screen_Code = 16);
insert into Mast_Func_Key_Value (Fk_Screen_Code, Fk_Shift_Value, Fk_Key_Value, Fk_Code)
select Prg_Screen_Code, 0, Prg_Display_Order * 3, Prg_Code
from Mast_Func_Prog_Value where Prg_Screen_Code = 16
and not exists (select 1 from Mast_Func_Key_Value where Fk_Screen_Code = 16);
insert into Ref_Number (Ref_Type, Ref_Number)
select t, 0 from (values ('Purchase Transaction'), ('Batch Sum')) Types(t)
where not exists (select 1 from Ref_Number where Ref_Type = t);

insert into Mast_Calc_Config (Calc_Formula_No, Calc_No, Calc_Order, Calc_Formula, Calc_Perc, Calc_Profitperc, Calc_AddSub,
                              Calc_PartOfRate, Calc_AddTax, Calc_Cat_precision, Calc_ExcludeTax, Calc_Bill_Wise, Calc_Total)
select 0, c, o, x, 1, 1, s, 0, t, 2, 0, b, 1
from (values
  (2, 1, '<<AMOUNT>>', '-', 0, 0),
  (3, 2, '<<AMOUNT>>+<<2>>', '-', 0, 1),
  (4, 3, '<<AMOUNT>>+<<2>>+<<3>>', '', 1, 0)) v(c, o, x, s, t, b)
where not exists (select 1 from Mast_Calc_Config where Calc_Formula_No = 0);
insert into Mast_Formula_Cat_Dtl (med_for_cat_id, med_edcc_no, mfcd_display_caption_perc, mfcd_display_caption_amt)
select 1, c, cp, ca
from (values (2, 'Disc %', 'Disc Amt'), (3, 'Cash Disc %', 'Cash Discount'), (4, 'Tax %', 'Tax Amount')) v(c, cp, ca)
where not exists (select 1 from Mast_Formula_Cat_Dtl where med_for_cat_id = 1);
insert into Mast_Calc_Master (Mast_Calc_Code, Mast_calc_catcode)
select 0, 1 where not exists (select 1 from Mast_Calc_Master where Mast_Calc_Code = 0);

-- The purchase's batch becomes the item's latest (Cls_Tran_Batch.Update_Item_Max_BatchDtl_Code
-- compares Item_BatchDtl_Code with it): an item saved without one starts at 0, not null, so its
-- first purchase sets its cost.
alter table Mast_Item alter column Item_BatchDtl_Code set default 0;
update Mast_Item set Item_BatchDtl_Code = 0 where Item_BatchDtl_Code is null;
