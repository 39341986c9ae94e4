-- Schema and seed of the warehouse database, run by mycode.connect when the file named by
-- My.Settings.DataFile does not exist yet. Column order matters where the code reads "select *"
-- by position (Users: User_name first; Priv: UserName, then the 30 flags in this order).
create table Users (User_name text, p_password text, U_type text, Dateenterd text, sback text, sfore text, BarRef integer not null default 5);
create table Priv (UserName text,
  add_sup boolean not null default 0, edt_sup boolean not null default 0, del_sup boolean not null default 0,
  add_inv boolean not null default 0, edt_inv boolean not null default 0, del_inv boolean not null default 0,
  add_rec boolean not null default 0, edt_rec boolean not null default 0, del_rec boolean not null default 0,
  add_item boolean not null default 0, edt_item boolean not null default 0, del_item boolean not null default 0,
  add_in boolean not null default 0, edt_in boolean not null default 0, del_in boolean not null default 0,
  add_unt boolean not null default 0, edt_unt boolean not null default 0, del_unt boolean not null default 0,
  add_grp boolean not null default 0, edt_grp boolean not null default 0, del_grp boolean not null default 0,
  add_out boolean not null default 0, edt_out boolean not null default 0, del_out boolean not null default 0,
  add_bad boolean not null default 0, edt_bad boolean not null default 0, del_bad boolean not null default 0,
  add_rtn boolean not null default 0, edt_rtn boolean not null default 0, del_rtn boolean not null default 0);
create table flo (ID integer primary key autoincrement, user_name text, msg_tpe integer, ddate datetime, ttime text, fname text, descr text);
create table err (Er_code integer primary key, meseg text);
create table Inventory (Inv_id text not null unique, name text, Address text, Tel text, Descr text, Dateenterd datetime);
create table Supp_mast (Supp_id text not null unique, name text, Address text, Tel text, Mobile text, Dateenterd datetime, Descr text, Fax text, Nationality text);
create table Recivers (Rec_id text not null unique, name text, Tel text, Mobile text, Sal text, Address text, Dateenterd datetime, Descr text, Resp text);
create table units (unt_id integer primary key autoincrement, unt_name text not null unique);
create table item_groups (grp_id integer primary key autoincrement, grp_name text not null unique);
create table items (item_id text not null unique, name text, Supp_id text, Inv_id text, Price real not null default 0,
  mincount real not null default 0, maxcount real not null default 0, reorder real not null default 0, unitt text, i_type text);
create table Inv_Coming (In_id text, In_date text, lbo_num text, Sup_id text, Sup_name text, Inv_name text, item_id text, item_name text,
  i_type text, quant integer not null default 0, Descr text, trn integer primary key autoincrement, unitt text);
create table Inv_Return (In_id text, In_date text, lbo_num text, Sup_id text, Sup_name text, Inv_name text, item_id text, item_name text,
  i_type text, quant integer not null default 0, Descr text, trn integer primary key autoincrement, unitt text);
create table Inv_Going (Out_id text, Out_date text, Rec_id text, Rec_name text, item_id text, Item_name text, i_type text,
  quant integer not null default 0, descr text, Inv_id text, Inv_name text, trn integer primary key autoincrement, unitt text);
create table inv_bad (Out_id text, Out_date text, Rec_id text, Rec_name text, item_id text, Item_name text, i_type text,
  quant integer not null default 0, descr text, Inv_id text, Inv_name text, trn integer primary key autoincrement, unitt text);

insert into err values (1, 'تسجيل دخول');
insert into err values (2, 'تسجيل خروج مؤقت');
insert into err values (3, 'تسجيل خروج');
insert into err values (4, 'اضافة مستخدم');
insert into err values (5, 'تعديل مستخدم');
insert into err values (6, 'حذف');
insert into err values (7, 'خطأ فى الاتصال بقاعدة البيانات');
insert into err values (8, 'محاولة دخول فاشلة');
insert into err values (9, 'اضافة');
insert into err values (10, 'تعديل');

insert into Users values ('admin', 'admin', 'مدير', '01/01/2026',
  'MediumBlue$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$Black$',
  'Yellow$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$Cyan$', 5);
insert into Priv values ('admin', 1,1,1, 1,1,1, 1,1,1, 1,1,1, 1,1,1, 1,1,1, 1,1,1, 1,1,1, 1,1,1, 1,1,1);
