-- Line and bill calculation of the point of sale (ModItemGrid_Const.Calc_Total, formula category 2):
-- formula 4 for tax-inclusive items (Item_Tax_IE 1), 13 for tax-exclusive ones (Cls_Ticket.New_Row).
-- Calcs (FormulaContent): 2 item discount (Item_Discount_Perc_1, the line compliment), 3 bill
-- discount (bill-wise, totals rows 43/44, the bill compliment), 4 tax (Tax_Perc), 9 service tax
-- (bill-wise, rows 57/58), 20 service or packing charge (bill-wise, rows 77/78). Calc_AddSub is the
-- sign Calc_Total reads ('-' subtracts, '' adds); inclusive tax is part of the rate and adds nothing.
insert into Mast_Calc_Config (Calc_Formula_No, Calc_No, Calc_Order, Calc_Formula, Calc_Perc, Calc_Profitperc, Calc_AddSub,
                              Calc_PartOfRate, Calc_AddTax, Calc_Cat_precision, Calc_ExcludeTax, Calc_Bill_Wise, Calc_Total)
select f, c, o, x, 1, 0, s, p, t, 2, 0, b, 1
from (values
  (4, 2, 1, '<<AMOUNT>>', '-', 0, 0, 0),
  (4, 3, 2, '<<AMOUNT>>+<<2>>', '-', 0, 0, 1),
  (4, 4, 3, '<<AMOUNT>>+<<2>>+<<3>>', '', 1, 0, 0),
  (4, 9, 4, '<<AMOUNT>>+<<2>>+<<3>>', '', 0, 0, 1),
  (4, 20, 5, '<<AMOUNT>>+<<2>>+<<3>>', '', 0, 0, 1),
  (13, 2, 1, '<<AMOUNT>>', '-', 0, 0, 0),
  (13, 3, 2, '<<AMOUNT>>+<<2>>', '-', 0, 0, 1),
  (13, 4, 3, '<<AMOUNT>>+<<2>>+<<3>>', '', 0, 1, 0),
  (13, 9, 4, '<<AMOUNT>>+<<2>>+<<3>>', '', 0, 0, 1),
  (13, 20, 5, '<<AMOUNT>>+<<2>>+<<3>>', '', 0, 0, 1)) v(f, c, o, x, s, p, t, b)
where not exists (select 1 from Mast_Calc_Config where Calc_Formula_No in (4, 13));

insert into Mast_Formula_Cat_Dtl (med_for_cat_id, med_edcc_no, mfcd_display_caption_perc, mfcd_display_caption_amt)
select 2, c, cp, ca
from (values (2, 'Item Disc %', 'Item Disc'), (3, 'Disc %', 'Discount'), (4, 'Tax %', 'Tax'),
             (9, 'Srv Tax %', 'Srv Tax'), (20, 'Srv Charge %', 'Srv Charge')) v(c, cp, ca)
where not exists (select 1 from Mast_Formula_Cat_Dtl where med_for_cat_id = 2);
