-- Display order master (FrmDisplayOrder, menu 2011): its screen code 81 and function keys,
-- programs (81 x 10) + 2 Save, 3 Reload, 4 Exit on F6, F9 and F12 as on the other masters.
insert into Mast_Screen (Screen_Code, Screen_Name)
select 81, 'Display Order Master' where not exists (select 1 from Mast_Screen where Screen_Code = 81);
insert into Mast_Func_Prog_Value (Prg_Screen_Code, Prg_Code, Prg_Name, Prg_Name_Display, Prg_Desc, Prg_Display_Order)
select 81, 810 + p, n, n, n, p
from (values (2, 'Save'), (3, 'Reload'), (4, 'Exit')) Programs(p, n)
where not exists (select 1 from Mast_Func_Prog_Value where Prg_Screen_Code = 81);
insert into Mast_Func_Key_Value (Fk_Screen_Code, Fk_Shift_Value, Fk_Key_Value, Fk_Code)
select 81, 0, Prg_Display_Order * 3, Prg_Code
from Mast_Func_Prog_Value where Prg_Screen_Code = 81
and not exists (select 1 from Mast_Func_Key_Value where Fk_Screen_Code = 81);
