-- chung.mdb: the unit's settings and the rows of report form 5.
create table thongtin (bieu text, tenbieu text, xcoquan text, xdonvi text, xtendonvi text, lapbieu text, tlapbieu text, lanhdao text, tlanhdao text);
insert into thongtin values ('5', 'BÁO CÁO THỐNG KÊ TỔNG HỢP', 'Sở Kế hoạch và Đầu tư', '01', 'Phòng Thống kê', 'Nguyễn Văn An', 'Người lập biểu', 'Trần Thị Bình', 'Trưởng phòng');

create table nen5 (stt integer primary key, chitieu text, ma text, giatri real);
insert into nen5 values (1, 'A. Số liệu trong kỳ', null, null);
insert into nen5 values (2, 'Chỉ tiêu 1', 'c01', null);
insert into nen5 values (3, 'Chỉ tiêu 2', 'c02', null);
insert into nen5 values (4, 'Chỉ tiêu 3', 'c03', null);
