create table demo2 (value text);
create table PerfDemo (value text, a serial);
create table BaseTable (id int primary key, name text);
