-- Tables of the service replacements in stubs/ (sys_Utility, sys_COUNTER, sg_Sercurity), written for
-- this project: grid layouts, document counters (with a row per document type), captions by
-- language and user rights.

-- Grid layouts (sys_Utility.SetFormatGrid/SaveFormatGrid): one row per column of a grid, under the
-- key the screen gives ("S04F_HoaDonBan.gItem"). ThuTu is the column's position, DoRong its width.
CREATE TABLE sys_DinhDangLuoi (
  MaLuoi VARCHAR(100) NOT NULL,
  TenCot VARCHAR(100) NOT NULL,
  ThuTu INT NOT NULL DEFAULT 0,
  DoRong INT NOT NULL DEFAULT 100,
  HienThi BOOLEAN NOT NULL DEFAULT TRUE,
  TieuDe_V VARCHAR(200) NULL,               -- caption in Vietnamese; NULL or '' keeps the grid's
  TieuDe_E VARCHAR(200) NULL,               -- caption in English
  PRIMARY KEY (MaLuoi, TenCot)
);

-- Document counters (sys_COUNTER.sys_cCounter). The next number is TienTo, then (TheoNgay) the
-- business day yyMMdd and "-", then SoCuoi + 1 padded to DoDai digits; a TheoNgay counter restarts
-- at 1 on a new day (NgayCuoi is the day of SoCuoi). The unit code (ID1) is TienToDVCS and
-- SoCuoiDVCS + 1 padded to DoDaiDVCS digits.
CREATE TABLE sys_Counter (
  LoaiCT VARCHAR(20) NOT NULL PRIMARY KEY,
  TenLoaiCT VARCHAR(100) NOT NULL DEFAULT '',
  TienTo VARCHAR(10) NOT NULL DEFAULT '',
  DoDai INT NOT NULL DEFAULT 6,
  SoCuoi INT NOT NULL DEFAULT 0,
  TheoNgay BOOLEAN NOT NULL DEFAULT FALSE,
  NgayCuoi DATE NULL,
  TienToDVCS VARCHAR(10) NOT NULL DEFAULT '',
  DoDaiDVCS INT NOT NULL DEFAULT 6,
  SoCuoiDVCS INT NOT NULL DEFAULT 0
);

INSERT INTO sys_Counter (LoaiCT, TenLoaiCT, TienTo, DoDai, TheoNgay, TienToDVCS, DoDaiDVCS) VALUES
  ('HDBanLe',   'Hóa đơn bán lẻ',  'HD',  4, TRUE,  'BL', 6),
  ('HDBanSi',   'Hóa đơn bán sỉ',  'HS',  6, FALSE, 'BS', 6),
  ('HangHoa',   'Hàng hóa',        'HH',  5, FALSE, '',   6),
  ('ThanhPham', 'Thành phẩm',      'TP',  5, FALSE, '',   6),
  ('NVL',       'Nguyên vật liệu', 'NVL', 5, FALSE, '',   6);

-- Captions of a form's controls in a language other than the designer's Vietnamese ("v")
-- (sg_Sercurity.aaSet_Control). ControlName is the control's Name, or the form's own Name for its
-- title.
CREATE TABLE sys_TieuDe (
  FormName VARCHAR(100) NOT NULL,
  ControlName VARCHAR(100) NOT NULL,
  NgonNgu VARCHAR(5) NOT NULL,
  TieuDe VARCHAR(255) NOT NULL DEFAULT '',
  PRIMARY KEY (FormName, ControlName, NgonNgu)
);

-- User rights on a form's controls (sg_Sercurity.aaSetPermission): a row with ChoPhep = FALSE
-- disables that control for that login; no row means allowed.
CREATE TABLE sys_PhanQuyen (
  UserName VARCHAR(50) NOT NULL,
  FormName VARCHAR(100) NOT NULL,
  ControlName VARCHAR(100) NOT NULL,
  ChoPhep BOOLEAN NOT NULL DEFAULT TRUE,
  PRIMARY KEY (UserName, FormName, ControlName)
);

-- Default layouts of the item grids: the columns a cashier works with, in order, with their
-- captions; the bill's bookkeeping columns hidden (width 0). The order and return grids of both
-- sales screens and the split-table screen read "S04F_HoaDonBan.gItem"/".gReturn"; the wholesale
-- invoice also shows the warehouse and the free-item tick. Closing a screen saves the user's own
-- layout over these.
CREATE TEMPORARY TABLE t_Cot (TenCot VARCHAR(100), ThuTu INT, DoRong INT, TieuDe_V VARCHAR(200), TieuDe_E VARCHAR(200));
INSERT INTO t_Cot VALUES
  ('MaHang', 1, 70, 'Mã hàng', 'Code'), ('TenHang', 2, 170, 'Tên hàng', 'Item'), ('DVT', 3, 45, 'ĐVT', 'Unit'),
  ('MaKho', 4, 60, 'Kho', 'Store'), ('TenKho', 5, 100, 'Tên kho', 'Store name'), ('SoLuong', 6, 50, 'SL', 'Qty'),
  ('GiaBan', 7, 75, 'Đơn giá', 'Price'), ('CK', 8, 40, 'CK %', 'Disc. %'), ('TienCK', 9, 70, 'Tiền CK', 'Discount'),
  ('ThanhTien', 10, 85, 'Thành tiền', 'Amount'), ('KhuyenMai', 11, 45, 'Tặng', 'Free'), ('GhiChu', 12, 120, 'Ghi chú', 'Note'),
  ('ID', 13, 0, NULL, NULL), ('ID1', 14, 0, NULL, NULL), ('GiaTruoc', 15, 0, NULL, NULL), ('GiaVon', 16, 0, NULL, NULL),
  ('TienHang', 17, 0, NULL, NULL), ('CK2', 18, 0, NULL, NULL), ('TienCK2', 19, 0, NULL, NULL), ('STTien', 20, 0, NULL, NULL),
  ('STCK', 21, 0, NULL, NULL), ('TrangThai', 22, 0, NULL, NULL), ('Huy', 23, 0, NULL, NULL), ('Field1', 24, 0, NULL, NULL),
  ('KhuVuc', 25, 0, NULL, NULL), ('Ban', 26, 0, NULL, NULL), ('NgayVao', 27, 0, NULL, NULL), ('GioVao', 28, 0, NULL, NULL),
  ('PhutVao', 29, 0, NULL, NULL), ('NgayRa', 30, 0, NULL, NULL), ('GioRa', 31, 0, NULL, NULL), ('PhutRa', 32, 0, NULL, NULL);
INSERT INTO sys_DinhDangLuoi (MaLuoi, TenCot, ThuTu, DoRong, HienThi, TieuDe_V, TieuDe_E)
SELECT g.MaLuoi, c.TenCot, c.ThuTu, c.DoRong, c.DoRong > 0, c.TieuDe_V, c.TieuDe_E
FROM (SELECT 'S04F_HoaDonBan.gItem' AS MaLuoi UNION ALL SELECT 'S04F_HoaDonBan.gReturn'
      UNION ALL SELECT 'S04F_ChiTietHoaDonBan.g' UNION ALL SELECT 'S04F_HoaDonBanSi.g') g
JOIN t_Cot c ON g.MaLuoi = 'S04F_HoaDonBanSi.g' OR c.TenCot NOT IN ('MaKho', 'TenKho', 'KhuyenMai');
-- The retail screens never fill the unit of a line.
UPDATE sys_DinhDangLuoi SET DoRong = 0, HienThi = FALSE WHERE TenCot = 'DVT' AND MaLuoi <> 'S04F_HoaDonBanSi.g';
DROP TEMPORARY TABLE t_Cot;
