-- data.mdb: haicap takes the rows of every month file's tdata (same columns, same order, no key);
-- hdata holds the records of the lookup.
create table haicap (id integer, c01 real, c02 real, c03 real);

create table hdata (id integer primary key, c01 real, c02 real, c03 real);
insert into hdata (c01, c02, c03) values (10, 20, 30);
insert into hdata (c01, c02, c03) values (1, 2, 3);
