-- Stand-in for the ERP's shared catalogue and system tables, which the module reads but does not
-- own: partners, employees (and the user each signs in as), voucher types, warehouses, item
-- groups, items, system parameters, voucher counters, the company and saved grid layouts.
-- A few sample rows make the screens usable.

CREATE TABLE S00T_DoiTuong (Code VARCHAR(30) PRIMARY KEY, Name VARCHAR(200) NOT NULL);
INSERT INTO S00T_DoiTuong VALUES ('KH001', 'Công ty TNHH Minh Phát'), ('KH002', 'Cửa hàng Hoàng Long'), ('NCC001', 'Công ty CP Thép Việt');

CREATE TABLE S00T_NhanVien (Code VARCHAR(30) PRIMARY KEY, Name VARCHAR(200) NOT NULL, UserID VARCHAR(30));
INSERT INTO S00T_NhanVien VALUES ('NV001', 'Nguyễn Văn An', 'admin'), ('NV002', 'Trần Thị Bình', 'binh');

CREATE TABLE S00T_LoaiChungTu (Loai VARCHAR(10), Code VARCHAR(20), Name VARCHAR(200) NOT NULL, PRIMARY KEY (Loai, Code));
INSERT INTO S00T_LoaiChungTu VALUES ('PNK', 'NK', 'Nhập kho'), ('PNK', 'NHH', 'Nhập hàng hoá'), ('PXK', 'XK', 'Xuất kho'), ('PXK', 'XHH', 'Xuất hàng hoá');

CREATE TABLE S00T_KhoHang (Code VARCHAR(30) PRIMARY KEY, Name VARCHAR(200) NOT NULL, MacDinh TINYINT(1) NOT NULL DEFAULT 0);
INSERT INTO S00T_KhoHang VALUES ('KHO01', 'Kho tổng', 1), ('KHO02', 'Kho chi nhánh', 0), ('KHO03', 'Kho vật tư', 0);

CREATE TABLE S00T_NhomHang (Code VARCHAR(30) PRIMARY KEY, Name VARCHAR(200) NOT NULL);
INSERT INTO S00T_NhomHang VALUES ('NH01', 'Thép'), ('NH02', 'Vật tư tiêu hao');

CREATE TABLE S00T_HangHoa (Code VARCHAR(30) PRIMARY KEY, Name VARCHAR(200) NOT NULL, DVT VARCHAR(20), NhomHang VARCHAR(30));
INSERT INTO S00T_HangHoa VALUES ('HH001', 'Thép cuộn D6', 'kg', 'NH01'), ('HH002', 'Thép tấm 5mm', 'tấm', 'NH01'),
  ('HH003', 'Que hàn 3.2', 'hộp', 'NH02'), ('HH004', 'Găng tay bảo hộ', 'đôi', 'NH02');

CREATE TABLE S00T_ThamSo (Ten VARCHAR(50) PRIMARY KEY, GiaTri VARCHAR(100));
INSERT INTO S00T_ThamSo VALUES ('FormatDate', 'dd/MM/yyyy'), ('FormatNumReport', '#,##0.##'), ('FormatNumExcel', '#,##0.##');

-- ID1 = MaDVCS + the next SoDVCS (6 digits); ID2 = TienTo + the next SoHienTai (5 digits), or
-- typed by the user where TuDong = 0.
CREATE TABLE S00T_Counter (Ma VARCHAR(50) PRIMARY KEY, MaDVCS VARCHAR(10) NOT NULL, SoDVCS INT NOT NULL DEFAULT 0,
  TienTo VARCHAR(10) NOT NULL, SoHienTai INT NOT NULL DEFAULT 0, TuDong TINYINT(1) NOT NULL DEFAULT 1);
INSERT INTO S00T_Counter VALUES ('PhieuNhapKho', 'NK', 0, 'PNK', 0, 1), ('PhieuXuatKho', 'XK', 0, 'PXK', 0, 1),
  ('PhieuChuyenKho', 'CK', 0, 'PCK', 0, 1);

CREATE TABLE SOF_CompanyInfo (CompanyName VARCHAR(200), CompanyAddress VARCHAR(300), Tel VARCHAR(50));
INSERT INTO SOF_CompanyInfo VALUES ('Công ty CP Thương mại Sao Mai', '12 Lê Lợi, Quận 1, TP. Hồ Chí Minh', 'ĐT: 028 3822 1234');

-- Grid layouts: a column's caption, width (0 hides it) and place, kept per "<form>.g".
CREATE TABLE S00T_FormatGrid (FormKey VARCHAR(100), ColName VARCHAR(100), Caption VARCHAR(200), Width INT NOT NULL,
  ColOrder INT NOT NULL, PRIMARY KEY (FormKey, ColName));
INSERT INTO S00T_FormatGrid
  SELECT k.FormKey, c.ColName, c.Caption, c.Width, c.ColOrder
  FROM (SELECT 'S01F_PhieuNhapKho.g' AS FormKey UNION SELECT 'S01F_PhieuXuatKho.g' UNION SELECT 'S01F_PhieuChuyenKho.g') k
  CROSS JOIN (SELECT 'ID1' AS ColName, 'Mã phiếu' AS Caption, 0 AS Width, 0 AS ColOrder UNION ALL SELECT 'MaHang', 'Mã hàng', 90, 1
    UNION ALL SELECT 'TenHang', 'Tên hàng', 170, 2 UNION ALL SELECT 'DVT', 'ĐVT', 55, 3 UNION ALL SELECT 'MaKho', 'Mã kho', 70, 4
    UNION ALL SELECT 'TenKho', 'Tên kho', 110, 5 UNION ALL SELECT 'SoLuong', 'Số lượng', 80, 6 UNION ALL SELECT 'GiaVon', 'Giá vốn', 95, 7
    UNION ALL SELECT 'ThanhTien', 'Thành tiền', 105, 8 UNION ALL SELECT 'STTien', 'Sửa tiền', 0, 9 UNION ALL SELECT 'LoaiNX', 'Loại NX', 0, 10
    UNION ALL SELECT 'Huy', 'Huỷ', 0, 11 UNION ALL SELECT 'GhiChu', 'Ghi chú', 150, 12 UNION ALL SELECT 'ID', 'ID', 0, 13) c;
INSERT INTO S00T_FormatGrid
  SELECT k.FormKey, c.ColName, c.Caption, c.Width, c.ColOrder
  FROM (SELECT 'S01F_BK_PhieuNhapKho.g' AS FormKey UNION SELECT 'S01F_BK_PhieuXuatKho.g' UNION SELECT 'S01F_BK_PhieuChuyenKho.g') k
  CROSS JOIN (SELECT 'ID1' AS ColName, 'ID1' AS Caption, 0 AS Width, 0 AS ColOrder UNION ALL SELECT 'ID2', 'Mã phiếu', 90, 1
    UNION ALL SELECT 'NgayHT', 'Ngày HT', 90, 2 UNION ALL SELECT 'NgayLap', 'Ngày lập', 90, 3 UNION ALL SELECT 'LoaiCT', 'Loại CT', 60, 4
    UNION ALL SELECT 'MaKH', 'Mã đối tác', 0, 5 UNION ALL SELECT 'TenKH', 'Đối tác', 170, 6 UNION ALL SELECT 'KhoXuat', 'Mã kho xuất', 0, 7
    UNION ALL SELECT 'TenKhoXuat', 'Kho xuất', 120, 8 UNION ALL SELECT 'KhoNhap', 'Mã kho nhập', 0, 9 UNION ALL SELECT 'TenKhoNhap', 'Kho nhập', 120, 10
    UNION ALL SELECT 'MaNV', 'Mã NV', 0, 11 UNION ALL SELECT 'TenNV', 'Nhân viên', 130, 12 UNION ALL SELECT 'TongSL', 'Tổng SL', 80, 13
    UNION ALL SELECT 'TongTien', 'Tổng tiền', 110, 14 UNION ALL SELECT 'GhiChu', 'Ghi chú', 150, 15) c;
