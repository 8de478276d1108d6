-- Functions of the sales module: the three the code calls (select S00F_...(...)) and small helpers
-- the procedures share. Written for this project.
DELIMITER //

-- A catalogue name in the user's language: the _E name when lang is 'e' and it is set, else _V.
CREATE FUNCTION S00F_Ten(lang VARCHAR(10), TenV VARCHAR(255), TenE VARCHAR(255)) RETURNS VARCHAR(255)
DETERMINISTIC
BEGIN
  RETURN IF(LOWER(IFNULL(lang, 'v')) = 'e' AND IFNULL(TenE, '') <> '', TenE, IFNULL(TenV, ''));
END//

-- A computed condition as a BOOLEAN column (tinyint(1)), which the client reads as Boolean.
CREATE FUNCTION S00F_Bool(x INT) RETURNS BOOLEAN
DETERMINISTIC
BEGIN
  RETURN IFNULL(x, 0) <> 0;
END//

-- TRUE when the time of day Gio:Phut lies in TuGio:TuPhut..DenGio:DenPhut; a range whose end is
-- before its start runs over midnight (20:00..06:00).
CREATE FUNCTION S00F_TrongKhoangGio(Gio INT, Phut INT, TuGio INT, TuPhut INT, DenGio INT, DenPhut INT) RETURNS BOOLEAN
DETERMINISTIC
BEGIN
  DECLARE v_t INT DEFAULT IFNULL(Gio, 0) * 60 + IFNULL(Phut, 0);
  DECLARE v_s INT DEFAULT TuGio * 60 + TuPhut;
  DECLARE v_e INT DEFAULT DenGio * 60 + DenPhut;
  IF v_s <= v_e THEN
    RETURN v_t BETWEEN v_s AND v_e;
  END IF;
  RETURN v_t >= v_s OR v_t <= v_e;
END//

-- 1 when bill ID1 is still open (in the _tmp tables), 0 when only the saved copy can hold it.
CREATE FUNCTION S00F_HoaDonDangMo(ID1 VARCHAR(50)) RETURNS INT
READS SQL DATA
BEGIN
  RETURN IF(EXISTS (SELECT 1 FROM S04T_HOADONBAN_INFO_tmp i WHERE i.ID1 = ID1), 1, 0);
END//

-- Name of a staff member (code when unknown).
CREATE FUNCTION S00F_TenNhanVien(MaNV VARCHAR(50)) RETURNS VARCHAR(200)
READS SQL DATA
BEGIN
  RETURN IFNULL((SELECT n.TenNV FROM S00T_NhanVien n WHERE n.MaNV = MaNV), IFNULL(MaNV, ''));
END//

-- Does table MaBan of area MaKV have an open bill? (table first, then area)
CREATE FUNCTION S00F_KiemTraBanDangDat(MaBan VARCHAR(20), MaKV VARCHAR(20)) RETURNS BOOLEAN
READS SQL DATA
BEGIN
  RETURN EXISTS (SELECT 1 FROM S04T_HOADONBAN_INFO_tmp i
                 WHERE i.MaBan = MaBan AND i.MaKV = MaKV AND i.Huy = FALSE);
END//

-- Slip printer of an area; '' means the printer set in the report template.
CREATE FUNCTION S00F_GetMayIn_KhuVuc(AreaID VARCHAR(20)) RETURNS VARCHAR(255)
READS SQL DATA
BEGIN
  RETURN IFNULL((SELECT k.MayIn FROM S00T_KhuVuc k WHERE k.MaKV = AreaID), '');
END//

-- 1 when hourly charging is on (setting TinhTienGio), else 0.
CREATE FUNCTION S00F_KiemTraTinhTienGio() RETURNS INT
READS SQL DATA
BEGIN
  RETURN IFNULL((SELECT IF(h.GiaTri = '1', 1, 0) FROM S00T_HeThong h
                 WHERE h.MaTS = 'TinhTienGio' AND h.Field1 = TRUE), 0);
END//

DELIMITER ;
