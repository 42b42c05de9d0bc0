-- The stored procedures the program calls, as functions. Con.Fill_DataSet_Sp("sp_table_status", ...)
-- runs "select * from sp_table_status(...)"; "Sp_Pruchase_PO_Status 'a', 'b'" is rewritten to
-- "select Sp_Pruchase_PO_Status('a', 'b')".
-- Status scale (Myppublic.vb Enum_Table_Status): 1 free, 2 occupied (open tickets), 3 printed (an open
-- ticket's bill is printed: payment pending).

-- Dine-in table board: every active table (@Table_No = 0) or one table, with its open tickets
-- (Tran_Ticket_Head, order type 1). Bill_No is the open ticket when there is exactly one.
create function sp_table_status(Para_Table_No int)
returns table (Table_No int, Table_Id citext, Table_OrderBy int, Table_Status int, Table_PriceLevel int,
               Table_ServiceTax numeric, Bill_Status int, Bill_Time timestamp, Bill_Count int, Bill_No int,
               Bill_Steward_Code int, Bill_Cust_Code int, Bill_Cust_Name citext)
language sql stable as $$
  select t.Table_No, t.Table_Id, t.Table_OrderBy, s.Bill_Status, t.Table_PriceLevel, t.Table_ServiceTax,
         s.Bill_Status, o.Bill_Time, o.Bill_Count, o.Bill_No, o.Bill_Steward_Code, 0, ''::citext
  from Mast_Table t
  left join lateral (
    select count(*)::int as Bill_Count, min(h.Bill_Time) as Bill_Time, max(h.Bill_is_Printed) as Printed,
           case when count(*) = 1 then min(h.Bill_No) else 0 end as Bill_No,
           coalesce(min(h.Bill_Steward_Code), 0) as Bill_Steward_Code
    from Tran_Ticket_Head h
    where h.Bill_Order_Type = 1 and h.Bill_Table_No = t.Table_No) o on true
  cross join lateral (
    select case when o.Bill_Count = 0 then 1 when o.Printed = 1 then 3 else 2 end as Bill_Status) s
  where t.Table_Status = 1 and ($1 = 0 or t.Table_No = $1)
$$;

-- Delivery (order type 2) and takeaway (3) boards: one row per customer with open tickets
-- (@Cust_Code = 0), or exactly one row for the customer given, even with no open ticket.
create function order_status(Order_Type int, Cust_Code int, Cust_Name text)
returns table (Bill_Cust_Code int, Bill_Cust_Name citext, OrderBy bigint, Bill_Status int, Bill_Time timestamp,
               Bill_Count int, Bill_No int, Bill_Steward_Code int, Table_No int, Table_Id citext,
               Table_Status int, Table_PriceLevel int, Table_ServiceTax numeric)
language sql stable as $$
  with Cust as (
    select distinct h.Bill_Cust_Code as Code from Tran_Ticket_Head h where h.Bill_Order_Type = $1 and $2 = 0
    union select $2 where $2 <> 0)
  select c.Code, coalesce(nullif($3, ''), m.Cust_Name, '')::citext, row_number() over (order by o.Bill_Time, c.Code),
         s.Bill_Status, o.Bill_Time, o.Bill_Count, o.Bill_No, 0, 0, ''::citext, s.Bill_Status, 0, 0::numeric
  from Cust c
  left join Mast_Customer m on m.Cust_Code = c.Code
  left join lateral (
    select count(*)::int as Bill_Count, min(h.Bill_Time) as Bill_Time, max(h.Bill_is_Printed) as Printed,
           case when count(*) = 1 then min(h.Bill_No) else 0 end as Bill_No
    from Tran_Ticket_Head h
    where h.Bill_Order_Type = $1 and h.Bill_Cust_Code = c.Code) o on true
  cross join lateral (
    select case when o.Bill_Count = 0 then 1 when o.Printed = 1 then 3 else 2 end as Bill_Status) s
$$;

create function sp_DeliveryOrder_status(Cust_Code int, Cust_Name text)
returns table (Bill_Cust_Code int, Bill_Cust_Name citext, Delivery_OrderBy bigint, Bill_Status int, Bill_Time timestamp,
               Bill_Count int, Bill_No int, Bill_Steward_Code int, Table_No int, Table_Id citext,
               Table_Status int, Table_PriceLevel int, Table_ServiceTax numeric)
language sql stable as 'select * from order_status(2, $1, $2)';

create function sp_TakeAwayOrder_status(Cust_Code int, Cust_Name text)
returns table (Bill_Cust_Code int, Bill_Cust_Name citext, TakeAway_OrderBy bigint, Bill_Status int, Bill_Time timestamp,
               Bill_Count int, Bill_No int, Bill_Steward_Code int, Table_No int, Table_Id citext,
               Table_Status int, Table_PriceLevel int, Table_ServiceTax numeric)
language sql stable as 'select * from order_status(3, $1, $2)';

-- Product-wise sales frequency up to @Freq_Date: on how many days each item sold, every how many
-- days on average, and when it would be due again.
create function Sp_SaleFrequency_Prod(Freq_Date timestamp)
returns table (bill_item_code int, Item_Id citext, Item_Name citext, Total_Sales_Days int, Freq_Days numeric,
               Days_from_Last_Sales int, Last_Sales_Date timestamp, Exp_Last_Sales_Date timestamp)
language sql stable as $$
  select d.Bill_Item_Code, i.Item_Id, i.Item_Name, f.Days, f.Freq,
         (date_trunc('day', $1)::date - f.Last_Date::date), f.Last_Date,
         f.Last_Date + make_interval(days => round(f.Freq)::int)
  from (select d.Bill_Item_Code, count(distinct date_trunc('day', h.Bill_Date))::int as Days,
               min(h.Bill_Date) as First_Date, max(h.Bill_Date) as Last_Date,
               round((max(h.Bill_Date)::date - min(h.Bill_Date)::date)::numeric
                     / greatest(count(distinct date_trunc('day', h.Bill_Date)) - 1, 1), 2) as Freq
        from Tran_Sales_Dtl d inner join Tran_Sales_Head h on h.Bill_No = d.Bill_No
        where h.Bill_Date < date_trunc('day', $1) + interval '1 day'
        group by d.Bill_Item_Code) f
  inner join (select distinct Bill_Item_Code from Tran_Sales_Dtl) d on d.Bill_Item_Code = f.Bill_Item_Code
  inner join Mast_Item i on i.Item_Code = f.Bill_Item_Code
$$;

-- Purchase-order status between two dates: refills Tmp_Purchase_Po_Status with every purchase line,
-- the order line it was received against (Tran_Track_Transaction) and whether that order is complete.
create function Sp_Pruchase_PO_Status(From_Date timestamp, To_Date timestamp) returns void
language sql as $$
  delete from Tmp_Purchase_Po_Status;
  insert into Tmp_Purchase_Po_Status
    (Purc_No, Purc_Date, Purc_Ref_No, Purc_Sno, Item_Code, Item_Id, Item_Name, Item_Type, Maj_Code, Min_Code,
     Int_Code, Purc_Recd_Qty, PurOrd_Qty, PO_Status, Dist_Code, Dist_Name, Purc_Inv_No, Purc_Inv_Dt,
     PurOrd_No, PurOrd_Ref_No, PurOrd_Date)
  select d.Purc_No, h.Purc_Date, h.Purc_Ref_No, d.Purc_Sno, i.Item_Code, i.Item_Id, i.Item_Name, i.Item_Type,
         i.Item_Cat_Major, i.Item_Cat_Minor, i.Item_Cat_Inter, d.Purc_Recd_Qty, od.PurOrd_Qty,
         case when od.PurOrd_No is null then 'Without Order'
              when d.Purc_Recd_Qty >= od.PurOrd_Qty then 'Completed' else 'Pending' end,
         h.Purc_Dist_Code, m.Dist_Name, h.Purc_Inv_No, h.Purc_Inv_Dt, od.PurOrd_No, oh.PurOrd_Ref_No, oh.PurOrd_Date
  from Tran_Purc_Dtl d
  inner join Tran_Purc_Head h on h.Purc_No = d.Purc_No
  inner join Mast_Item i on i.Item_Code = d.Purc_Item_Code
  left join Mast_Distributor m on m.Dist_Code = h.Purc_Dist_Code
  left join Tran_Track_Transaction t on t.Target_Tran_No = d.Purc_No and t.Target_Tran_Sno = d.Purc_Sno
  left join Tran_PurcOrd_Dtl od on od.PurOrd_No = t.Source_Tran_No and od.PurOrd_Item_Code = d.Purc_Item_Code
  left join Tran_PurcOrd_Head oh on oh.PurOrd_No = od.PurOrd_No
  where h.Purc_Date between $1 and $2;
$$;
