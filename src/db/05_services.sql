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
