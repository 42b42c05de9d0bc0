-- User master (FrmUser, menu 1001, screen 13) and role master (FrmUserRole, menu 1002, screen 14):
-- their screens, function keys as on the other masters (programs screen x 10 + 1 Find, 2 Save,
-- 3 Clear, 4 Exit on F3, F6, F9, F12) and counters (the seed's user 1 and role 1 are taken).
insert into Mast_Screen (Screen_Code, Screen_Name)
select s, n from (values (13, 'User Master'), (14, 'Role Master')) Screens(s, n)
where not exists (select 1 from Mast_Screen where Screen_Code = s);
insert into Mast_Func_Prog_Value (Prg_Screen_Code, Prg_Code, Prg_Name, Prg_Name_Display, Prg_Desc, Prg_Display_Order)
select s, s * 10 + p, n, n, n, p
from (values (13), (14)) Screens(s)
cross join (values (1, 'Find'), (2, 'Save'), (3, 'Clear'), (4, 'Exit')) Programs(p, n)
where not exists (select 1 from Mast_Func_Prog_Value where Prg_Screen_Code = s);
insert into Mast_Func_Key_Value (Fk_Screen_Code, Fk_Shift_Value, Fk_Key_Value, Fk_Code)
select Prg_Screen_Code, 0, Prg_Display_Order * 3, Prg_Code
from Mast_Func_Prog_Value where Prg_Screen_Code in (13, 14)
and not exists (select 1 from Mast_Func_Key_Value where Fk_Screen_Code = Prg_Screen_Code);
insert into Ref_Number (Ref_Type, Ref_Number)
select t, 1 from (values ('User Master'), ('Role Master')) Types(t)
where not exists (select 1 from Ref_Number where Ref_Type = t);
