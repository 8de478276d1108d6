-- Prices: the price of an item in an area at a time of day (through the price-list links), the
-- price matrix, the wholesale item list and the hourly charge. Written for this project.
DELIMITER //

-- Price of DishID in area AreaID at Gio:Phut. The price list is the one linked to the area for
-- that time (a link for every area has MaKV ''; the area's own link and then the narrower time
-- range win); with no link, the first price list. 0 when the item has no price.
CREATE PROCEDURE S00S_LayGiaBan(IN AreaID VARCHAR(20), IN Gio INT, IN Phut INT, IN DishID VARCHAR(50), OUT Gia DOUBLE)
BEGIN
  DECLARE v_bg VARCHAR(20);
  SET Gio = IFNULL(Gio, HOUR(NOW())), Phut = IFNULL(Phut, MINUTE(NOW()));
  SET v_bg = (SELECT l.MaBG FROM S00T_LienKetBangGia l JOIN S00T_DMBangGia d ON d.MaBG = l.MaBG
              WHERE l.MaKV IN (IFNULL(AreaID, ''), '')
                AND S00F_TrongKhoangGio(Gio, Phut, l.TuGio, l.TuPhut, l.DenGio, l.DenPhut)
              ORDER BY l.MaKV = '',
                       MOD(l.DenGio * 60 + l.DenPhut - l.TuGio * 60 - l.TuPhut + 1440, 1440), l.ID
              LIMIT 1);
  IF v_bg IS NULL THEN
    SET v_bg = (SELECT d.MaBG FROM S00T_DMBangGia d ORDER BY d.STTu LIMIT 1);
  END IF;
  SET Gia = 0;
  IF v_bg IS NOT NULL THEN
    SET @s04_mahang = DishID, @s04_gia = 0;
    SET @s04_sql = CONCAT('SELECT IFNULL(MAX(g.`', REPLACE(v_bg, '`', '``'),
                          '`), 0) INTO @s04_gia FROM S00T_BangGia g WHERE g.MaHang = ?');
    PREPARE s04_st FROM @s04_sql;
    EXECUTE s04_st USING @s04_mahang;
    DEALLOCATE PREPARE s04_st;
    SET Gia = @s04_gia;
  END IF;
END//

CREATE PROCEDURE S00S_GetDonGia_HangHoa(IN AreaID VARCHAR(20), IN hour INT, IN min INT, IN DishID VARCHAR(50))
BEGIN
  DECLARE v_gia DOUBLE;
  CALL S00S_LayGiaBan(AreaID, hour, min, DishID, v_gia);
  SELECT v_gia AS DonGia;
END//

-- Price matrix: MaHang, TenHang, then one column per price list named by its MaBG, in
-- S00T_DMBangGia order. MaHang '' lists every item in use.
CREATE PROCEDURE S00S_GetListBangGia_HangHoa(IN MaHang VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  DECLARE v_cols TEXT DEFAULT (SELECT GROUP_CONCAT(CONCAT(', IFNULL(g.`', REPLACE(d.MaBG, '`', '``'),
                                      '`, 0) AS `', REPLACE(d.MaBG, '`', '``'), '`') ORDER BY d.STTu SEPARATOR '')
                               FROM S00T_DMBangGia d);
  SET @s04_lang = IFNULL(lang, 'v'), @s04_mahang = IFNULL(MaHang, ''), @s04_tatca = (IFNULL(MaHang, '') = '');
  SET @s04_sql = CONCAT('SELECT h.MaHang, S00F_Ten(?, h.TenHang_V, h.TenHang_E) AS TenHang', IFNULL(v_cols, ''),
    ' FROM S00T_HangHoa h LEFT JOIN S00T_BangGia g ON g.MaHang = h.MaHang',
    ' WHERE (? AND h.SuDung = TRUE) OR h.MaHang = ?',
    ' ORDER BY h.STTu, h.MaHang');
  PREPARE s04_st FROM @s04_sql;
  EXECUTE s04_st USING @s04_lang, @s04_tatca, @s04_mahang;
  DEALLOCATE PREPARE s04_st;
END//

-- Items for the wholesale invoice with their wholesale price. Type 1: items in use that are sold
-- (finished products and goods); other Type: every item. The catalogue keeps no stock per
-- warehouse, so KhoHang does not narrow the list.
CREATE PROCEDURE S00S_GetDataHangHoa(IN KhoHang VARCHAR(20), IN lang VARCHAR(10), IN Type INT)
BEGIN
  SELECT h.MaHang AS Code, S00F_Ten(lang, h.TenHang_V, h.TenHang_E) AS Name, h.DVT, h.GiaBanSi
  FROM S00T_HangHoa h
  WHERE IFNULL(Type, 1) <> 1 OR (h.SuDung = TRUE AND h.LoaiHH IN (0, 1))
  ORDER BY h.STTu, h.MaHang;
END//

-- Hourly charge of a stay in area AreaID from NgayVao GioVao:PhutVao to NgayRa GioRa:PhutRa.
-- One row per stretch of the stay inside a time band of S00T_GiaGio (the area's bands for item
-- DishID, else the bands with MaKV ''), across midnight and over several days; without bands, one row
-- for the whole stay at the item's price per hour (S00S_LayGiaBan at the arrival time).
-- GhiChu is "HH:mm->HH:mm,hours"; MaMon is the hourly item code.
CREATE PROCEDURE S00S_TinhTienGio(IN AreaID VARCHAR(20), IN DishID VARCHAR(50), IN NgayVao DATETIME,
  IN GioVao INT, IN PhutVao INT, IN NgayRa DATETIME, IN GioRa INT, IN PhutRa INT)
BEGIN
  DECLARE v_vao DATETIME DEFAULT TIMESTAMP(DATE(NgayVao)) + INTERVAL (IFNULL(GioVao, 0) * 60 + IFNULL(PhutVao, 0)) MINUTE;
  DECLARE v_ra DATETIME DEFAULT TIMESTAMP(DATE(NgayRa)) + INTERVAL (IFNULL(GioRa, 0) * 60 + IFNULL(PhutRa, 0)) MINUTE;
  DECLARE v_mon VARCHAR(50) DEFAULT IFNULL(NULLIF(DishID, ''), 'TienGio');
  DECLARE v_kv VARCHAR(20) DEFAULT IFNULL(AreaID, '');
  DECLARE v_gia DOUBLE;
  DECLARE v_gio DOUBLE;
  IF NOT EXISTS (SELECT 1 FROM S00T_GiaGio g WHERE g.MaKV = v_kv AND g.MaHang = v_mon) THEN
    SET v_kv = '';
  END IF;
  IF v_ra IS NULL OR v_vao IS NULL OR v_ra <= v_vao THEN
    SELECT '' AS TenGio, 0E0 AS SoGio, 0E0 AS DonGia, 0E0 AS SoTien, '' AS GhiChu, '' AS MaMon FROM DUAL WHERE FALSE;
  ELSEIF EXISTS (SELECT 1 FROM S00T_GiaGio g WHERE g.MaKV = v_kv AND g.MaHang = v_mon) THEN
    WITH RECURSIVE ngay (Ngay) AS (
      SELECT DATE(v_vao) - INTERVAL 1 DAY
      UNION ALL SELECT n.Ngay + INTERVAL 1 DAY FROM ngay n WHERE n.Ngay < DATE(v_ra)),
    khung AS (
      SELECT g.ID, g.TenGio, g.DonGia, g.MaHang,
             TIMESTAMP(n.Ngay) + INTERVAL (g.TuGio * 60 + g.TuPhut) MINUTE AS BatDau,
             TIMESTAMP(n.Ngay) + INTERVAL (g.DenGio * 60 + g.DenPhut
               + IF(g.DenGio * 60 + g.DenPhut <= g.TuGio * 60 + g.TuPhut, 1440, 0)) MINUTE AS KetThuc
      FROM ngay n JOIN S00T_GiaGio g ON g.MaKV = v_kv AND g.MaHang = v_mon),
    phan AS (
      SELECT k.TenGio, k.DonGia, k.MaHang, GREATEST(k.BatDau, v_vao) AS Tu, LEAST(k.KetThuc, v_ra) AS Den
      FROM khung k WHERE k.KetThuc > v_vao AND k.BatDau < v_ra),
    gio AS (
      SELECT p.*, CAST(ROUND(TIMESTAMPDIFF(MINUTE, p.Tu, p.Den) / 60, 2) AS DOUBLE) AS SoGio FROM phan p)
    SELECT t.TenGio, t.SoGio, t.DonGia, CAST(ROUND(t.SoGio * t.DonGia) AS DOUBLE) AS SoTien,
           CONCAT(DATE_FORMAT(t.Tu, '%H:%i'), '->', DATE_FORMAT(t.Den, '%H:%i'), ',', t.SoGio) AS GhiChu,
           t.MaHang AS MaMon
    FROM gio t WHERE t.SoGio > 0 ORDER BY t.Tu;
  ELSE
    CALL S00S_LayGiaBan(AreaID, HOUR(v_vao), MINUTE(v_vao), v_mon, v_gia);
    SET v_gio = CAST(ROUND(TIMESTAMPDIFF(MINUTE, v_vao, v_ra) / 60, 2) AS DOUBLE);
    SELECT IFNULL((SELECT h.TenHang_V FROM S00T_HangHoa h WHERE h.MaHang = v_mon), v_mon) AS TenGio,
           v_gio AS SoGio, v_gia AS DonGia, CAST(ROUND(v_gio * v_gia) AS DOUBLE) AS SoTien,
           CONCAT(DATE_FORMAT(v_vao, '%H:%i'), '->', DATE_FORMAT(v_ra, '%H:%i'), ',', v_gio) AS GhiChu,
           v_mon AS MaMon;
  END IF;
END//

DELIMITER ;
