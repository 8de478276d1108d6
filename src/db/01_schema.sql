-- Schema of the sales module (S04BanHang) on MariaDB, written for this project.
-- Layout: S00T_* are catalogues and settings: areas S00T_KhuVuc (with the area's slip printer
-- MayIn) and their tables S00T_Ban; items S00T_HangHoa in groups S00T_NhomHang (with the group's
-- kitchen printer MayIn) and set menus S00T_HangHoa_GoiMonNhanh; price lists S00T_DMBangGia, whose
-- rows in STTu order name the price columns of the matrix S00T_BangGia (MaHang, then one DOUBLE
-- column per MaBG; a trigger gives every new item its row); the price-list links by area and time
-- of day S00T_LienKetBangGia and the hourly rates by area S00T_GiaGio; staff S00T_NhanVien, logins
-- S00T_NguoiDung, customers, payment types, tax rates, warehouses, costing methods; the settings
-- S00T_HeThong, the per-form defaults sys_GiaTriMacDinh and the shop's details CompanyInfo.
-- S04T_* are the bills: the open bill of a table lives in the four *_tmp tables (header
-- S04T_HOADONBAN_INFO_tmp keyed by IDTuTang, lines S04T_HOADONBAN_ITEM_tmp keyed by ID, and the
-- customer-return header and lines S04T_PhieuTraHangKH_INFO/ITEM_tmp); when it is closed its rows
-- are copied to the permanent twins, which have the same columns and keys. Lines join their header
-- on ID1. The views S04V_* put open and saved bills together for printing. S04T_LogChuyenGopBan
-- logs moves, merges and splits of tables; S07T_* are VIP cards and promotions with their rules.
-- Flags are BOOLEAN, amounts and quantities DOUBLE, dates DATETIME (NULL where the code tests for
-- it); every other column has a default, so rows written by a data adapter may leave it unset.

-- ---------------------------------------------------------------- look-ups (S00C_DanhMuc)
CREATE TABLE S00T_NhanVien (
  MaNV VARCHAR(50) NOT NULL PRIMARY KEY,
  TenNV VARCHAR(200) NOT NULL DEFAULT '',
  LapPhieu BOOLEAN NOT NULL DEFAULT TRUE,   -- may issue bills (end-of-shift lists)
  SuDung BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE S00T_NguoiDung (               -- logins, each linked to a staff member
  UserID VARCHAR(50) NOT NULL PRIMARY KEY,
  MatKhau VARCHAR(100) NOT NULL DEFAULT '',
  MaNV VARCHAR(50) NOT NULL DEFAULT '',
  SuDung BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE S00T_KhachHang (
  MaKH VARCHAR(50) NOT NULL PRIMARY KEY,
  TenKH VARCHAR(200) NOT NULL DEFAULT '',
  DiaChi VARCHAR(255) NOT NULL DEFAULT '',
  DienThoai VARCHAR(50) NOT NULL DEFAULT '',
  MaSoThue VARCHAR(50) NOT NULL DEFAULT '',
  SuDung BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE S00T_HinhThucTT (              -- payment types
  MaHTTT VARCHAR(20) NOT NULL PRIMARY KEY,
  TenHTTT_V VARCHAR(100) NOT NULL DEFAULT '',
  TenHTTT_E VARCHAR(100) NOT NULL DEFAULT '',
  TienMat BOOLEAN NOT NULL DEFAULT FALSE,   -- paid at the counter (the retail screens' list)
  STTu INT NOT NULL DEFAULT 0
);

CREATE TABLE S00T_ThueSuat (                -- tax rates; ThueSuat is the percent
  MaThue VARCHAR(20) NOT NULL PRIMARY KEY,
  TenThue_V VARCHAR(100) NOT NULL DEFAULT '',
  TenThue_E VARCHAR(100) NOT NULL DEFAULT '',
  ThueSuat DOUBLE NOT NULL DEFAULT 0
);

CREATE TABLE S00T_KhoHang (                 -- warehouses; MacDinh marks the default one
  MaKho VARCHAR(20) NOT NULL PRIMARY KEY,
  TenKho_V VARCHAR(100) NOT NULL DEFAULT '',
  TenKho_E VARCHAR(100) NOT NULL DEFAULT '',
  MacDinh BOOLEAN NOT NULL DEFAULT FALSE,
  SuDung BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE S00T_NhomHang (                -- item groups and their kitchen printer
  MaNhom VARCHAR(20) NOT NULL PRIMARY KEY,
  TenNhom_V VARCHAR(100) NOT NULL DEFAULT '',
  TenNhom_E VARCHAR(100) NOT NULL DEFAULT '',
  MayIn VARCHAR(255) NULL,                  -- NULL: no kitchen printer set
  STTu INT NOT NULL DEFAULT 0,
  SuDung BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE S00T_PPTinhGiaVon (            -- costing methods
  MaPP VARCHAR(20) NOT NULL PRIMARY KEY,
  TenPP_V VARCHAR(100) NOT NULL DEFAULT '',
  TenPP_E VARCHAR(100) NOT NULL DEFAULT ''
);

-- ---------------------------------------------------------------- floor, items, prices
CREATE TABLE S00T_KhuVuc (                  -- areas; MayIn is the area's slip printer ('' = template's)
  MaKV VARCHAR(20) NOT NULL PRIMARY KEY,
  TenKV_V VARCHAR(100) NOT NULL DEFAULT '',
  TenKV_E VARCHAR(100) NOT NULL DEFAULT '',
  STTu INT NOT NULL DEFAULT 0,
  SuDung BOOLEAN NOT NULL DEFAULT TRUE,
  MayIn VARCHAR(255) NOT NULL DEFAULT ''
);

CREATE TABLE S00T_Ban (                     -- tables of an area
  MaKV VARCHAR(20) NOT NULL,
  MaBan VARCHAR(20) NOT NULL,
  TenBan VARCHAR(100) NOT NULL DEFAULT '',
  STTu INT NOT NULL DEFAULT 0,
  SuDung BOOLEAN NOT NULL DEFAULT TRUE,
  PRIMARY KEY (MaKV, MaBan)
);

CREATE TABLE S00T_HangHoa (
  MaHang VARCHAR(50) NOT NULL PRIMARY KEY,
  TenHang_V VARCHAR(200) NOT NULL DEFAULT '',
  TenHang_E VARCHAR(200) NOT NULL DEFAULT '',
  DVT VARCHAR(50) NOT NULL DEFAULT '',
  NhomHang VARCHAR(20) NOT NULL DEFAULT '',
  CachTinhGiaVon VARCHAR(20) NOT NULL DEFAULT 'TB',
  STTu INT NOT NULL DEFAULT 0,
  SuDung BOOLEAN NOT NULL DEFAULT TRUE,
  TinhTonKho BOOLEAN NOT NULL DEFAULT FALSE,
  LoaiHH INT NOT NULL DEFAULT 0,            -- 0 finished product, 1 goods, 2 materials
  NgayTao DATETIME NULL,
  HienThi BOOLEAN NOT NULL DEFAULT TRUE,    -- shown on the menu
  GiaBanSi DOUBLE NOT NULL DEFAULT 0        -- wholesale price
);

CREATE TABLE S00T_HangHoa_GoiMonNhanh (     -- set menus: item MaHang is made of MaMon x SoLuong
  MaHang VARCHAR(50) NOT NULL,
  MaMon VARCHAR(50) NOT NULL,
  SoLuong DOUBLE NOT NULL DEFAULT 1,
  PRIMARY KEY (MaHang, MaMon)
);

CREATE TABLE S00T_DMBangGia (               -- price lists, in the order of S00T_BangGia's columns
  STTu INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  MaBG VARCHAR(20) NOT NULL UNIQUE,
  TenBG_V VARCHAR(100) NOT NULL DEFAULT '',
  TenBG_E VARCHAR(100) NOT NULL DEFAULT ''
);

CREATE TABLE S00T_BangGia (                 -- one price column per S00T_DMBangGia.MaBG (added in 02_data.sql)
  MaHang VARCHAR(50) NOT NULL PRIMARY KEY
);

CREATE TABLE S00T_LienKetBangGia (          -- which price list an area uses from TuGio:TuPhut to DenGio:DenPhut
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  MaKV VARCHAR(20) NOT NULL DEFAULT '',
  MaBG VARCHAR(20) NOT NULL DEFAULT '',
  TuGio INT NOT NULL DEFAULT 0,
  TuPhut INT NOT NULL DEFAULT 0,
  DenGio INT NOT NULL DEFAULT 23,
  DenPhut INT NOT NULL DEFAULT 59           -- a range whose end is before its start runs over midnight
);

CREATE TABLE S00T_GiaGio (                  -- hourly rates of an area for an hourly item, by time band
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  MaKV VARCHAR(20) NOT NULL DEFAULT '',
  MaHang VARCHAR(50) NOT NULL DEFAULT 'TienGio',
  TenGio VARCHAR(100) NOT NULL DEFAULT '',
  TuGio INT NOT NULL DEFAULT 0,
  TuPhut INT NOT NULL DEFAULT 0,
  DenGio INT NOT NULL DEFAULT 24,           -- end of the band; 24:00 is midnight; end before start runs over midnight
  DenPhut INT NOT NULL DEFAULT 0,
  DonGia DOUBLE NOT NULL DEFAULT 0          -- price of one hour
);

-- ---------------------------------------------------------------- bills (permanent and *_tmp twins)
CREATE TABLE S04T_HOADONBAN_INFO (          -- sales bill header
  IDTuTang BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ID1 VARCHAR(50) NOT NULL DEFAULT '',      -- bill number (prefix_IDTuTang)
  ID2 VARCHAR(50) NOT NULL DEFAULT '',      -- invoice number (counter HDBanLe / HDBanSi)
  MaKV VARCHAR(20) NOT NULL DEFAULT '',
  MaBan VARCHAR(20) NOT NULL DEFAULT '',
  TrangThai INT NOT NULL DEFAULT 0,         -- 0 new, 1 kitchen-printed, 2 bill-printed
  Huy BOOLEAN NOT NULL DEFAULT FALSE,
  SiLe BOOLEAN NOT NULL DEFAULT TRUE,       -- TRUE retail, FALSE wholesale
  Field1 VARCHAR(20) NOT NULL DEFAULT '0', -- times the bill was printed (F9); the text of its box, '' once cleared
  Field2 INT NOT NULL DEFAULT 0,            -- extra minutes
  Field3 DATETIME NULL,                     -- first save
  Field4 DOUBLE NOT NULL DEFAULT 0,         -- amount the customer paid
  Field5 VARCHAR(20) NOT NULL DEFAULT '',   -- first save, HH:mm:ss
  NgayLap DATETIME NULL,
  NgayHT DATETIME NULL,
  NgayHoaDon DATETIME NULL,
  NgayVao DATETIME NULL, GioVao INT NOT NULL DEFAULT 0, PhutVao INT NOT NULL DEFAULT 0,
  NgayVao1 DATETIME NULL, GioVao1 INT NOT NULL DEFAULT 0, PhutVao1 INT NOT NULL DEFAULT 0,
  NgayRa DATETIME NULL, GioRa INT NOT NULL DEFAULT 0, PhutRa INT NOT NULL DEFAULT 0,
  TinhGio BOOLEAN NOT NULL DEFAULT FALSE,   -- hourly charge on
  SoGio DOUBLE NOT NULL DEFAULT 0,
  TienGio DOUBLE NOT NULL DEFAULT 0,
  MaNVLap VARCHAR(50) NOT NULL DEFAULT '',
  NVChonMon VARCHAR(50) NOT NULL DEFAULT '',
  NVPVu VARCHAR(50) NOT NULL DEFAULT '',
  MaNVKD VARCHAR(50) NOT NULL DEFAULT '',
  MaKH VARCHAR(50) NOT NULL DEFAULT '',
  MaTheVip VARCHAR(50) NOT NULL DEFAULT '',
  LoaiThanhToan VARCHAR(20) NOT NULL DEFAULT '',
  ThueSuat VARCHAR(20) NOT NULL DEFAULT '', -- tax code (S00T_ThueSuat)
  SoKhachHang INT NOT NULL DEFAULT 0,
  SoLanInCheBien INT NOT NULL DEFAULT 0,
  TienHang DOUBLE NOT NULL DEFAULT 0,
  CK DOUBLE NOT NULL DEFAULT 0,
  TienCK DOUBLE NOT NULL DEFAULT 0,
  STTien BOOLEAN NOT NULL DEFAULT FALSE,    -- discount entered as an amount
  PhiPhucVu DOUBLE NOT NULL DEFAULT 0,
  TienPhiPhucVu DOUBLE NOT NULL DEFAULT 0,
  STTienPVu BOOLEAN NOT NULL DEFAULT FALSE, -- service charge entered as an amount
  TienThue DOUBLE NOT NULL DEFAULT 0,
  ChiPhi DOUBLE NOT NULL DEFAULT 0,
  TamUng DOUBLE NOT NULL DEFAULT 0,
  TongTien DOUBLE NOT NULL DEFAULT 0,
  KhoaSo BOOLEAN NOT NULL DEFAULT FALSE,
  GioLuuPhieu DATETIME NULL,
  GioInBill DATETIME NULL,
  GhiChu VARCHAR(500) NOT NULL DEFAULT '',
  DiaChi VARCHAR(255) NOT NULL DEFAULT '',
  DienThoai VARCHAR(50) NOT NULL DEFAULT '',
  MaHopDong VARCHAR(50) NOT NULL DEFAULT '',
  MaHopDong2 VARCHAR(50) NOT NULL DEFAULT '',
  SoHoaDon VARCHAR(50) NOT NULL DEFAULT '',
  SoSeri VARCHAR(50) NOT NULL DEFAULT '',
  KEY (ID1), KEY (MaKV, MaBan)
);

CREATE TABLE S04T_HOADONBAN_ITEM (          -- sales bill lines
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ID1 VARCHAR(50) NOT NULL DEFAULT '',
  MaHang VARCHAR(50) NOT NULL DEFAULT '',   -- TienGio / TienGio2: hourly charge
  TenHang VARCHAR(200) NOT NULL DEFAULT '',
  DVT VARCHAR(50) NOT NULL DEFAULT '',
  MaKho VARCHAR(20) NOT NULL DEFAULT 'KBH',
  SoLuong DOUBLE NOT NULL DEFAULT 0,
  GiaBan DOUBLE NOT NULL DEFAULT 0,
  GiaTruoc DOUBLE NOT NULL DEFAULT 0,
  GiaVon DOUBLE NOT NULL DEFAULT 0,
  TienHang DOUBLE NOT NULL DEFAULT 0,
  CK DOUBLE NOT NULL DEFAULT 0,
  TienCK DOUBLE NOT NULL DEFAULT 0,
  CK2 DOUBLE NOT NULL DEFAULT 0,
  TienCK2 DOUBLE NOT NULL DEFAULT 0,
  ThanhTien DOUBLE NOT NULL DEFAULT 0,
  STTien BOOLEAN NOT NULL DEFAULT FALSE,
  STCK BOOLEAN NOT NULL DEFAULT FALSE,
  KhuyenMai BOOLEAN NOT NULL DEFAULT FALSE, -- given by a promotion
  TrangThai INT NOT NULL DEFAULT 0,         -- 0 new, 1 sent to the kitchen, 2 billed
  Huy BOOLEAN NOT NULL DEFAULT FALSE,
  GhiChu VARCHAR(500) NOT NULL DEFAULT '',  -- TienGio lines: "HH:mm->HH:mm,hours"
  KhuVuc VARCHAR(20) NOT NULL DEFAULT '',
  Ban VARCHAR(20) NOT NULL DEFAULT '',
  NgayVao DATETIME NULL, GioVao INT NOT NULL DEFAULT 0, PhutVao INT NOT NULL DEFAULT 0,
  NgayRa DATETIME NULL, GioRa INT NOT NULL DEFAULT 0, PhutRa INT NOT NULL DEFAULT 0,
  KEY (ID1)
);

CREATE TABLE S04T_PhieuTraHangKH_INFO (     -- customer-return header of a bill
  IDTuTang BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ID1 VARCHAR(50) NOT NULL DEFAULT '',      -- the bill's ID1
  ID2 VARCHAR(50) NOT NULL DEFAULT '',
  MaKV VARCHAR(20) NOT NULL DEFAULT '',
  MaBan VARCHAR(20) NOT NULL DEFAULT '',
  NgayLap DATETIME NULL,
  NgayHT DATETIME NULL,
  MaNVLap VARCHAR(50) NOT NULL DEFAULT '',
  NVPVu VARCHAR(50) NOT NULL DEFAULT '',
  NVChonMon VARCHAR(50) NOT NULL DEFAULT '',
  MaKH VARCHAR(50) NOT NULL DEFAULT '',
  ThueSuat VARCHAR(20) NOT NULL DEFAULT '',
  ChiPhi DOUBLE NOT NULL DEFAULT 0,
  TienHang DOUBLE NOT NULL DEFAULT 0,
  CK DOUBLE NOT NULL DEFAULT 0,
  TienCK DOUBLE NOT NULL DEFAULT 0,
  TienThue DOUBLE NOT NULL DEFAULT 0,
  PhiPhucVu DOUBLE NOT NULL DEFAULT 0,
  TienPhiPhucVu DOUBLE NOT NULL DEFAULT 0,
  TamUng DOUBLE NOT NULL DEFAULT 0,
  TongTien DOUBLE NOT NULL DEFAULT 0,
  SiLe BOOLEAN NOT NULL DEFAULT TRUE,
  Huy BOOLEAN NOT NULL DEFAULT FALSE,
  GhiChu VARCHAR(500) NOT NULL DEFAULT '',
  KEY (ID1), KEY (MaKV, MaBan)
);

CREATE TABLE S04T_PhieuTraHangKH_ITEM (     -- customer-return lines
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ID1 VARCHAR(50) NOT NULL DEFAULT '',
  MaHang VARCHAR(50) NOT NULL DEFAULT '',
  TenHang VARCHAR(200) NOT NULL DEFAULT '',
  DVT VARCHAR(50) NOT NULL DEFAULT '',
  MaKho VARCHAR(20) NOT NULL DEFAULT 'KBH',
  SoLuong DOUBLE NOT NULL DEFAULT 0,
  GiaBan DOUBLE NOT NULL DEFAULT 0,
  GiaTruoc DOUBLE NOT NULL DEFAULT 0,
  GiaVon DOUBLE NOT NULL DEFAULT 0,
  TienHang DOUBLE NOT NULL DEFAULT 0,
  CK DOUBLE NOT NULL DEFAULT 0,
  TienCK DOUBLE NOT NULL DEFAULT 0,
  CK2 DOUBLE NOT NULL DEFAULT 0,
  TienCK2 DOUBLE NOT NULL DEFAULT 0,
  ThanhTien DOUBLE NOT NULL DEFAULT 0,
  STTien BOOLEAN NOT NULL DEFAULT FALSE,
  STCK BOOLEAN NOT NULL DEFAULT FALSE,
  KhuyenMai BOOLEAN NOT NULL DEFAULT FALSE,
  TrangThai INT NOT NULL DEFAULT 0,         -- state of the sold line; 3 once the return slip is printed
  Field1 INT NOT NULL DEFAULT 1,            -- 1 waiting to be returned, 3 printed
  Huy BOOLEAN NOT NULL DEFAULT FALSE,
  GhiChu VARCHAR(500) NOT NULL DEFAULT '',
  KEY (ID1)
);

CREATE TABLE S04T_HOADONBAN_INFO_tmp LIKE S04T_HOADONBAN_INFO;
CREATE TABLE S04T_HOADONBAN_ITEM_tmp LIKE S04T_HOADONBAN_ITEM;
CREATE TABLE S04T_PhieuTraHangKH_INFO_tmp LIKE S04T_PhieuTraHangKH_INFO;
CREATE TABLE S04T_PhieuTraHangKH_ITEM_tmp LIKE S04T_PhieuTraHangKH_ITEM;

CREATE TABLE S04T_LogChuyenGopBan (         -- log of table moves (ChuyenBan), merges (GopBan), splits (TachBan)
  ID BIGINT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  NgayGhi DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  ID1 VARCHAR(50) NOT NULL DEFAULT '',
  ID2 VARCHAR(50) NOT NULL DEFAULT '',
  MaBanCu VARCHAR(20) NOT NULL DEFAULT '',
  KhuVucCu VARCHAR(20) NOT NULL DEFAULT '',
  MaBanMoi VARCHAR(20) NOT NULL DEFAULT '',
  KhuVucMoi VARCHAR(20) NOT NULL DEFAULT '',
  Loai VARCHAR(20) NOT NULL DEFAULT ''
);

-- ---------------------------------------------------------------- settings, shop
CREATE TABLE S00T_HeThong (                 -- system parameters, read when Field1 = 1
  MaTS VARCHAR(50) NOT NULL PRIMARY KEY,
  GiaTri VARCHAR(255) NOT NULL DEFAULT '',
  DienGiai VARCHAR(255) NOT NULL DEFAULT '',
  Field1 BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE sys_GiaTriMacDinh (            -- default values of a form
  FormName VARCHAR(100) NOT NULL,
  KeyCode VARCHAR(50) NOT NULL,
  GiaTri VARCHAR(255) NOT NULL DEFAULT '',
  DienGiai VARCHAR(255) NOT NULL DEFAULT '',
  PRIMARY KEY (FormName, KeyCode)
);

CREATE TABLE CompanyInfo (                  -- the shop's details (one row)
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  TenQuan VARCHAR(200) NOT NULL DEFAULT '',
  CompanyAddress VARCHAR(255) NOT NULL DEFAULT '',
  DienThoai VARCHAR(50) NOT NULL DEFAULT '',
  MaSoThue VARCHAR(50) NOT NULL DEFAULT ''
);

-- ---------------------------------------------------------------- VIP cards and promotions (S07)
CREATE TABLE S07T_TheVip (
  MaThe VARCHAR(50) NOT NULL PRIMARY KEY,
  MaKH VARCHAR(50) NOT NULL DEFAULT '',
  TenKH VARCHAR(200) NOT NULL DEFAULT '',
  DiaChi VARCHAR(255) NOT NULL DEFAULT '',
  DienThoai VARCHAR(50) NOT NULL DEFAULT '',
  NgayPhatHanh DATETIME NULL,
  NgayHetHan DATETIME NULL,
  SuDung BOOLEAN NOT NULL DEFAULT TRUE,
  MucChietKhau DOUBLE NOT NULL DEFAULT 0,   -- percent off the bill
  DiemTichLuy DOUBLE NOT NULL DEFAULT 0
);

CREATE TABLE S07T_LoaiKM (                  -- promotion kinds: KMHoaDon, KMMaHang, KMTangHang
  LoaiKMai VARCHAR(20) NOT NULL PRIMARY KEY,
  TenLoaiKM_V VARCHAR(100) NOT NULL DEFAULT '',
  TenLoaiKM_E VARCHAR(100) NOT NULL DEFAULT ''
);

CREATE TABLE S07T_ChuongTrinhKM (           -- promotion programs, valid NgayBD..NgayKT (whole days)
  ID1 VARCHAR(50) NOT NULL PRIMARY KEY,
  ID2 VARCHAR(50) NOT NULL DEFAULT '',      -- program code shown to users
  TenKM VARCHAR(200) NOT NULL DEFAULT '',
  LoaiKMai VARCHAR(20) NOT NULL DEFAULT 'KMHoaDon',
  UuTien INT NOT NULL DEFAULT 0,            -- priority, lower first
  NgayBD DATETIME NULL,
  NgayKT DATETIME NULL,
  SuDung BOOLEAN NOT NULL DEFAULT TRUE
);

CREATE TABLE S07T_KM_HoaDon (               -- bill discount from an amount on (the highest TuTien <= bill wins)
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ID1 VARCHAR(50) NOT NULL DEFAULT '',
  TuTien DOUBLE NOT NULL DEFAULT 0,
  STCK BOOLEAN NOT NULL DEFAULT FALSE,      -- TRUE: TienCK is a fixed amount; FALSE: CK percent
  CK DOUBLE NOT NULL DEFAULT 0,
  TienCK DOUBLE NOT NULL DEFAULT 0
);

CREATE TABLE S07T_KM_HangHoa (              -- per-item discount
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ID1 VARCHAR(50) NOT NULL DEFAULT '',
  MaHang VARCHAR(50) NOT NULL DEFAULT '',
  STCK BOOLEAN NOT NULL DEFAULT FALSE,
  CK DOUBLE NOT NULL DEFAULT 0,
  TienCK DOUBLE NOT NULL DEFAULT 0
);

CREATE TABLE S07T_KM_TangHang (             -- buy the KMai = FALSE items of a group NhomKM, get its KMai = TRUE items
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  ID1 VARCHAR(50) NOT NULL DEFAULT '',
  NhomKM INT NOT NULL DEFAULT 1,
  KMai BOOLEAN NOT NULL DEFAULT FALSE,
  MaHang VARCHAR(50) NOT NULL DEFAULT '',
  SoLuong DOUBLE NOT NULL DEFAULT 1
);

-- A new item gets its row in the price matrix at once (the code reads it right after inserting).
DELIMITER //
CREATE TRIGGER S00T_HangHoa_ThemBangGia AFTER INSERT ON S00T_HangHoa FOR EACH ROW
BEGIN
  INSERT IGNORE INTO S00T_BangGia (MaHang) VALUES (NEW.MaHang);
END//
DELIMITER ;

-- Open (Tam = 1) and saved (Tam = 0) bills together, for the print and report procedures.
CREATE VIEW S04V_HOADONBAN_INFO AS
  SELECT 1 AS Tam, t.* FROM S04T_HOADONBAN_INFO_tmp t UNION ALL SELECT 0, p.* FROM S04T_HOADONBAN_INFO p;
CREATE VIEW S04V_HOADONBAN_ITEM AS
  SELECT 1 AS Tam, t.* FROM S04T_HOADONBAN_ITEM_tmp t UNION ALL SELECT 0, p.* FROM S04T_HOADONBAN_ITEM p;
CREATE VIEW S04V_PhieuTraHangKH_INFO AS
  SELECT 1 AS Tam, t.* FROM S04T_PhieuTraHangKH_INFO_tmp t UNION ALL SELECT 0, p.* FROM S04T_PhieuTraHangKH_INFO p;
CREATE VIEW S04V_PhieuTraHangKH_ITEM AS
  SELECT 1 AS Tam, t.* FROM S04T_PhieuTraHangKH_ITEM_tmp t UNION ALL SELECT 0, p.* FROM S04T_PhieuTraHangKH_ITEM p;
