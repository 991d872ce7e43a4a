-- S01 Kho: the vouchers' tables and the procedures the module calls (MariaDB).
-- LoaiNX: 0 receipt (phiếu nhập), 1 issue (phiếu xuất), 2 transfer (phiếu chuyển kho).
-- The catalogue tables they read (S00T_*, SOF_CompanyInfo) are in stubs/Database/catalogue.sql.

CREATE TABLE S01T_PhieuNXCKho_INFO (
  ID1 VARCHAR(30) NOT NULL PRIMARY KEY,
  ID2 VARCHAR(30) NOT NULL,
  LoaiCT VARCHAR(20),
  MaKH VARCHAR(30),
  MaNV VARCHAR(30),
  NgayLap DATETIME,
  NgayHT DATETIME,
  KhoNhap VARCHAR(30),
  KhoXuat VARCHAR(30),
  GhiChu VARCHAR(500),
  TongSL DECIMAL(18,4) NOT NULL DEFAULT 0,
  TongTien DECIMAL(18,4) NOT NULL DEFAULT 0,
  KhoaSo TINYINT(1) NOT NULL DEFAULT 0,
  LoaiNX INT NOT NULL,
  Huy INT NOT NULL DEFAULT 0
);

CREATE TABLE S01T_PhieuNXCKho_ITEM (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ID1 VARCHAR(30) NOT NULL,
  MaHang VARCHAR(30) NOT NULL,
  MaKho VARCHAR(30),
  SoLuong DECIMAL(18,4) NOT NULL DEFAULT 0,
  GiaVon DECIMAL(18,4) NOT NULL DEFAULT 0,
  ThanhTien DECIMAL(18,4) NOT NULL DEFAULT 0,
  STTien TINYINT(1) NOT NULL DEFAULT 0,
  LoaiNX INT NOT NULL,
  Huy INT NOT NULL DEFAULT 0,
  GhiChu VARCHAR(500),
  KEY (ID1)
);

DELIMITER //

-- One voucher's header and lines (receipt and issue lines carry their warehouse).
CREATE PROCEDURE S01S_GetDataInfo_PhieuNhapKho(IN ID1 VARCHAR(30), IN lang VARCHAR(5))
  SELECT i.* FROM S01T_PhieuNXCKho_INFO i WHERE i.ID1 = ID1 AND i.LoaiNX = 0 //
CREATE PROCEDURE S01S_GetDataInfo_PhieuXuatKho(IN ID1 VARCHAR(30), IN lang VARCHAR(5))
  SELECT i.* FROM S01T_PhieuNXCKho_INFO i WHERE i.ID1 = ID1 AND i.LoaiNX = 1 //
CREATE PROCEDURE S01S_GetDataInfo_PhieuChuyenKho(IN ID1 VARCHAR(30), IN lang VARCHAR(5))
  SELECT i.* FROM S01T_PhieuNXCKho_INFO i WHERE i.ID1 = ID1 AND i.LoaiNX = 2 //

-- Lines of a receipt (LoaiNX 0) or an issue (LoaiNX 1), with the item's name and unit and the
-- warehouse's name.
CREATE PROCEDURE S01S_GetDataItem_NX(IN LoaiNX INT, IN ID1 VARCHAR(30))
  SELECT t.ID1, t.MaHang, h.Name AS TenHang, h.DVT, t.MaKho, k.Name AS TenKho, t.SoLuong, t.GiaVon,
         t.ThanhTien, t.STTien, t.LoaiNX, t.Huy, t.GhiChu, t.ID
  FROM S01T_PhieuNXCKho_ITEM t
  LEFT JOIN S00T_HangHoa h ON h.Code = t.MaHang LEFT JOIN S00T_KhoHang k ON k.Code = t.MaKho
  WHERE t.ID1 = ID1 AND t.LoaiNX = LoaiNX ORDER BY t.ID //
CREATE PROCEDURE S01S_GetDataItem_PhieuNhapKho(IN ID1 VARCHAR(30), IN lang VARCHAR(5))
  CALL S01S_GetDataItem_NX(0, ID1) //
CREATE PROCEDURE S01S_GetDataItem_PhieuXuatKho(IN ID1 VARCHAR(30), IN lang VARCHAR(5))
  CALL S01S_GetDataItem_NX(1, ID1) //
CREATE PROCEDURE S01S_GetDataItem_PhieuChuyenKho(IN ID1 VARCHAR(30), IN lang VARCHAR(5))
  SELECT t.ID1, t.MaHang, h.Name AS TenHang, h.DVT, t.SoLuong, t.GiaVon, t.ThanhTien, t.STTien,
         t.LoaiNX, t.Huy, t.GhiChu, t.ID
  FROM S01T_PhieuNXCKho_ITEM t LEFT JOIN S00T_HangHoa h ON h.Code = t.MaHang
  WHERE t.ID1 = ID1 AND t.LoaiNX = 2 ORDER BY t.ID //

-- The lists: vouchers of a kind (LoaiNX) not cancelled, dated (NgayHT) in the range, narrowed by the filters that
-- are not empty. Type 0 is the list on screen, Type 1 the rows exported to Excel.
CREATE PROCEDURE S01S_GetList_NX(IN LoaiNX INT, IN TuNgay VARCHAR(30), IN DenNgay VARCHAR(30), IN MaNV VARCHAR(30),
  IN MaPhieu VARCHAR(30), IN MaKho VARCHAR(30), IN NhomHang VARCHAR(30), IN MaHang VARCHAR(30), IN lang VARCHAR(5), IN Type INT)
BEGIN
  CREATE OR REPLACE TEMPORARY TABLE tmpList AS
  SELECT i.ID1, i.ID2, i.NgayHT, i.NgayLap, i.LoaiCT, i.MaKH, kh.Name AS TenKH, i.MaNV, nv.Name AS TenNV,
           i.TongSL, i.TongTien, i.GhiChu
    FROM S01T_PhieuNXCKho_INFO i
    LEFT JOIN S00T_DoiTuong kh ON kh.Code = i.MaKH LEFT JOIN S00T_NhanVien nv ON nv.Code = i.MaNV
    WHERE i.LoaiNX = LoaiNX AND i.Huy = 0 AND i.NgayHT BETWEEN CAST(TuNgay AS DATETIME) AND CAST(DenNgay AS DATETIME)
      AND (IFNULL(MaNV, '') = '' OR i.MaNV = MaNV) AND (IFNULL(MaPhieu, '') = '' OR i.ID2 LIKE CONCAT('%', MaPhieu, '%'))
      AND (IFNULL(MaKho, '') = '' OR EXISTS (SELECT 1 FROM S01T_PhieuNXCKho_ITEM t WHERE t.ID1 = i.ID1 AND t.MaKho = MaKho))
      AND (IFNULL(NhomHang, '') = '' OR EXISTS (SELECT 1 FROM S01T_PhieuNXCKho_ITEM t JOIN S00T_HangHoa h ON h.Code = t.MaHang WHERE t.ID1 = i.ID1 AND h.NhomHang = NhomHang))
      AND (IFNULL(MaHang, '') = '' OR EXISTS (SELECT 1 FROM S01T_PhieuNXCKho_ITEM t WHERE t.ID1 = i.ID1 AND t.MaHang = MaHang))
    ORDER BY i.NgayHT, i.ID2;
  IF Type = 1 THEN SELECT ID2, NgayHT, TenKH, TenNV, TongSL, TongTien, GhiChu FROM tmpList ORDER BY NgayHT, ID2;
  ELSE SELECT * FROM tmpList ORDER BY NgayHT, ID2;
  END IF;
END //
CREATE PROCEDURE S01S_GetList_PhieuNhapKho(IN TuNgay VARCHAR(30), IN DenNgay VARCHAR(30), IN MaNV VARCHAR(30),
  IN MaPhieu VARCHAR(30), IN MaKho VARCHAR(30), IN NhomHang VARCHAR(30), IN MaHang VARCHAR(30), IN lang VARCHAR(5), IN Type INT)
  CALL S01S_GetList_NX(0, TuNgay, DenNgay, MaNV, MaPhieu, MaKho, NhomHang, MaHang, lang, Type) //
CREATE PROCEDURE S01S_GetList_PhieuXuatKho(IN TuNgay VARCHAR(30), IN DenNgay VARCHAR(30), IN MaNV VARCHAR(30),
  IN MaPhieu VARCHAR(30), IN MaKho VARCHAR(30), IN NhomHang VARCHAR(30), IN MaHang VARCHAR(30), IN lang VARCHAR(5), IN Type INT)
  CALL S01S_GetList_NX(1, TuNgay, DenNgay, MaNV, MaPhieu, MaKho, NhomHang, MaHang, lang, Type) //
CREATE PROCEDURE S01S_GetList_PhieuChuyenKho(IN TuNgay VARCHAR(30), IN DenNgay VARCHAR(30), IN MaNV VARCHAR(30),
  IN MaPhieu VARCHAR(30), IN KhoNhap VARCHAR(30), IN KhoXuat VARCHAR(30), IN NhomHang VARCHAR(30), IN MaHang VARCHAR(30),
  IN lang VARCHAR(5), IN Type INT)
BEGIN
  CREATE OR REPLACE TEMPORARY TABLE tmpList AS
  SELECT i.ID1, i.ID2, i.NgayHT, i.NgayLap, i.KhoXuat, kx.Name AS TenKhoXuat, i.KhoNhap, kn.Name AS TenKhoNhap,
           i.MaNV, nv.Name AS TenNV, i.TongSL, i.TongTien, i.GhiChu
    FROM S01T_PhieuNXCKho_INFO i
    LEFT JOIN S00T_KhoHang kx ON kx.Code = i.KhoXuat LEFT JOIN S00T_KhoHang kn ON kn.Code = i.KhoNhap
    LEFT JOIN S00T_NhanVien nv ON nv.Code = i.MaNV
    WHERE i.LoaiNX = 2 AND i.Huy = 0 AND i.NgayHT BETWEEN CAST(TuNgay AS DATETIME) AND CAST(DenNgay AS DATETIME)
      AND (IFNULL(MaNV, '') = '' OR i.MaNV = MaNV) AND (IFNULL(MaPhieu, '') = '' OR i.ID2 LIKE CONCAT('%', MaPhieu, '%'))
      AND (IFNULL(KhoNhap, '') = '' OR i.KhoNhap = KhoNhap) AND (IFNULL(KhoXuat, '') = '' OR i.KhoXuat = KhoXuat)
      AND (IFNULL(NhomHang, '') = '' OR EXISTS (SELECT 1 FROM S01T_PhieuNXCKho_ITEM t JOIN S00T_HangHoa h ON h.Code = t.MaHang WHERE t.ID1 = i.ID1 AND h.NhomHang = NhomHang))
      AND (IFNULL(MaHang, '') = '' OR EXISTS (SELECT 1 FROM S01T_PhieuNXCKho_ITEM t WHERE t.ID1 = i.ID1 AND t.MaHang = MaHang))
    ORDER BY i.NgayHT, i.ID2;
  IF Type = 1 THEN SELECT ID2, NgayHT, TenKhoXuat, TenKhoNhap, TenNV, TongSL, TongTien, GhiChu FROM tmpList ORDER BY NgayHT, ID2;
  ELSE SELECT * FROM tmpList ORDER BY NgayHT, ID2;
  END IF;
END //

-- The printed header of an issue or a transfer, with the names of its codes.
CREATE PROCEDURE S01S_GetReport_PhieuXuatKho(IN ID1 VARCHAR(30), IN lang VARCHAR(5), IN Type INT)
  SELECT i.*, kh.Name AS TenKH, nv.Name AS TenNV, ct.Name AS TenLoaiCT
  FROM S01T_PhieuNXCKho_INFO i
  LEFT JOIN S00T_DoiTuong kh ON kh.Code = i.MaKH LEFT JOIN S00T_NhanVien nv ON nv.Code = i.MaNV
  LEFT JOIN S00T_LoaiChungTu ct ON ct.Code = i.LoaiCT AND ct.Loai = 'PXK'
  WHERE i.ID1 = ID1 AND i.LoaiNX = 1 //
CREATE PROCEDURE S01S_GetReport_PhieuChuyenKho(IN ID1 VARCHAR(30), IN lang VARCHAR(5), IN Type INT)
  SELECT i.*, kh.Name AS TenKH, nv.Name AS TenNV, kx.Name AS TenKhoXuat, kn.Name AS TenKhoNhap
  FROM S01T_PhieuNXCKho_INFO i
  LEFT JOIN S00T_DoiTuong kh ON kh.Code = i.MaKH LEFT JOIN S00T_NhanVien nv ON nv.Code = i.MaNV
  LEFT JOIN S00T_KhoHang kx ON kx.Code = i.KhoXuat LEFT JOIN S00T_KhoHang kn ON kn.Code = i.KhoNhap
  WHERE i.ID1 = ID1 AND i.LoaiNX = 2 //

-- Look-ups of the shared catalogue.
CREATE PROCEDURE S00S_GetDataHangHoa(IN KhoHang VARCHAR(30), IN lang VARCHAR(5), IN Type INT)
  SELECT h.Code, h.Name, h.DVT FROM S00T_HangHoa h ORDER BY h.Code //
CREATE PROCEDURE S00S_GetEmpID_ByUser(IN UserID VARCHAR(30), IN lang VARCHAR(5))
  SELECT n.Code FROM S00T_NhanVien n WHERE n.UserID = UserID //
CREATE PROCEDURE SOF_GetInfoCompany(IN Type INT)
  SELECT c.CompanyName, c.CompanyAddress, c.Tel FROM SOF_CompanyInfo c LIMIT 1 //

DELIMITER ;
