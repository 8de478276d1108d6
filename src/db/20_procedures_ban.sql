-- Procedures of the floor (areas, tables, menu) and of the bills, open (_tmp) and saved.
-- Written for this project. Parameters keep the callers' names; columns are always qualified.
DELIMITER //

-- ------------------------------------------------------------------ floor and menu
CREATE PROCEDURE S00S_GetList_KhuVuc(IN lang VARCHAR(10))
BEGIN
  SELECT k.MaKV, S00F_Ten(lang, k.TenKV_V, k.TenKV_E) AS TenKV
  FROM S00T_KhuVuc k WHERE k.SuDung = TRUE
  ORDER BY k.STTu, k.MaKV;
END//

CREATE PROCEDURE S00S_GetList_KhuVuc_Ban(IN lang VARCHAR(10))
BEGIN
  SELECT b.MaKV, b.MaBan, IF(b.TenBan = '', b.MaBan, b.TenBan) AS TenBan
  FROM S00T_Ban b JOIN S00T_KhuVuc k ON k.MaKV = b.MaKV
  WHERE k.SuDung = TRUE AND b.SuDung = TRUE
  ORDER BY k.STTu, b.MaKV, b.STTu, b.MaBan;
END//

-- The menu: items shown for sale with their group; GiaBan is the price in the first price list.
-- Column 1 (TenNhom) is what the grid groups on; STTu and MayIn belong to the group.
CREATE PROCEDURE S00S_GetList_HangHoaNhomHang(IN lang VARCHAR(10))
BEGIN
  DECLARE v_bg VARCHAR(20) DEFAULT (SELECT d.MaBG FROM S00T_DMBangGia d ORDER BY d.STTu LIMIT 1);
  SET @s04_lang = IFNULL(lang, 'v');
  SET @s04_sql = CONCAT(
    'SELECT h.NhomHang AS MaNhom, S00F_Ten(?, n.TenNhom_V, n.TenNhom_E) AS TenNhom, h.MaHang,',
    ' S00F_Ten(?, h.TenHang_V, h.TenHang_E) AS TenHang, h.DVT, ',
    IF(v_bg IS NULL, '0', CONCAT('IFNULL(g.`', REPLACE(v_bg, '`', '``'), '`, 0)')), ' AS GiaBan,',
    ' IFNULL(n.STTu, 0) AS STTu, NULLIF(n.MayIn, '''') AS MayIn',
    ' FROM S00T_HangHoa h LEFT JOIN S00T_NhomHang n ON n.MaNhom = h.NhomHang',
    ' LEFT JOIN S00T_BangGia g ON g.MaHang = h.MaHang',
    ' WHERE h.SuDung = TRUE AND h.HienThi = TRUE',
    ' ORDER BY IFNULL(n.STTu, 0), h.NhomHang, h.STTu, h.MaHang');
  PREPARE s04_st FROM @s04_sql;
  EXECUTE s04_st USING @s04_lang, @s04_lang;
  DEALLOCATE PREPARE s04_st;
END//

-- Tables that have an open bill, with the bill's state (0 new, 1 sent to kitchen, 2 billed).
CREATE PROCEDURE S00S_GetList_BanDaDat()
BEGIN
  SELECT i.MaKV, i.MaBan, i.ID1, i.TrangThai
  FROM S04T_HOADONBAN_INFO_tmp i WHERE i.Huy = FALSE
  ORDER BY i.MaKV, i.MaBan, i.IDTuTang;
END//

-- Areas offered as the target of a move (Type 0: areas with a free table) or of a merge
-- (Type 1: areas with a table that has an open bill).
CREATE PROCEDURE S00S_GetCodeName_KhuVuc_Chuyen_Doi(IN Type INT, IN lang VARCHAR(10))
BEGIN
  SELECT k.MaKV AS Code, S00F_Ten(lang, k.TenKV_V, k.TenKV_E) AS Name
  FROM S00T_KhuVuc k
  WHERE k.SuDung = TRUE AND EXISTS (
    SELECT 1 FROM S00T_Ban b
    WHERE b.MaKV = k.MaKV AND b.SuDung = TRUE
      AND IF(IFNULL(Type, 0) = 1,
             S00F_KiemTraBanDangDat(b.MaBan, b.MaKV), NOT S00F_KiemTraBanDangDat(b.MaBan, b.MaKV)))
  ORDER BY k.STTu, k.MaKV;
END//

-- Tables of area AreaID other than the current one (AreaChon, TableChon): free ones for a move
-- (Type 0), ones with an open bill for a merge (Type 1).
CREATE PROCEDURE S00S_GetCodeName_Table_Chuyen_Gop(IN AreaID VARCHAR(20), IN AreaChon VARCHAR(20),
  IN TableChon VARCHAR(20), IN Type INT, IN lang VARCHAR(10))
BEGIN
  SELECT b.MaBan AS Code, IF(b.TenBan = '', b.MaBan, b.TenBan) AS Name
  FROM S00T_Ban b
  WHERE b.MaKV = AreaID AND b.SuDung = TRUE
    AND NOT (b.MaKV = IFNULL(AreaChon, '') AND b.MaBan = IFNULL(TableChon, ''))
    AND IF(IFNULL(Type, 0) = 1,
           S00F_KiemTraBanDangDat(b.MaBan, b.MaKV), NOT S00F_KiemTraBanDangDat(b.MaBan, b.MaKV))
  ORDER BY b.STTu, b.MaBan;
END//

-- Tables of area MaKV that can take items split off bill MaPhieu: free, or whose open bill is
-- not printed yet (TrangThai <> 2); the bill's own table is left out.
CREATE PROCEDURE S00S_GetListBan_ChuaInHoaDon(IN MaKV VARCHAR(20), IN MaPhieu VARCHAR(50))
BEGIN
  SELECT b.MaBan AS Code, IF(b.TenBan = '', b.MaBan, b.TenBan) AS Name
  FROM S00T_Ban b
  WHERE b.MaKV = MaKV AND b.SuDung = TRUE
    AND NOT EXISTS (SELECT 1 FROM S04T_HOADONBAN_INFO_tmp c
                    WHERE c.ID1 = MaPhieu AND c.MaKV = b.MaKV AND c.MaBan = b.MaBan)
    AND NOT EXISTS (SELECT 1 FROM S04T_HOADONBAN_INFO_tmp i
                    WHERE i.MaKV = b.MaKV AND i.MaBan = b.MaBan AND i.TrangThai = 2)
  ORDER BY b.STTu, b.MaBan;
END//

-- ------------------------------------------------------------------ open bill of a table
CREATE PROCEDURE S00S_GetData_HoaDonBan_Info_Temp(IN TableID VARCHAR(20), IN AreaID VARCHAR(20))
BEGIN
  SELECT i.* FROM S04T_HOADONBAN_INFO_tmp i
  WHERE i.MaBan = TableID AND i.MaKV = AreaID
  ORDER BY i.IDTuTang;
END//

CREATE PROCEDURE CF01S_GetData_HoaDonBan_Item_Temp(IN TableID VARCHAR(20), IN AreaID VARCHAR(20), IN lang VARCHAR(10))
BEGIN
  SELECT b.* FROM S04T_HOADONBAN_ITEM_tmp b
  WHERE b.ID1 IN (SELECT i.ID1 FROM S04T_HOADONBAN_INFO_tmp i WHERE i.MaBan = TableID AND i.MaKV = AreaID)
  ORDER BY b.ID;
END//

CREATE PROCEDURE S00S_GetData_KHTraHang_Info_Temp(IN TableID VARCHAR(20), IN AreaID VARCHAR(20))
BEGIN
  SELECT r.* FROM S04T_PhieuTraHangKH_INFO_tmp r
  WHERE r.MaBan = TableID AND r.MaKV = AreaID
  ORDER BY r.IDTuTang;
END//

CREATE PROCEDURE CF01S_GetData_KHTraHang_Item_Temp(IN TableID VARCHAR(20), IN AreaID VARCHAR(20), IN lang VARCHAR(10))
BEGIN
  SELECT r.ID, r.ID1, r.MaHang, IF(r.TenHang = '', S00F_Ten(lang, h.TenHang_V, h.TenHang_E), r.TenHang) AS TenHang,
         IF(r.DVT = '', IFNULL(h.DVT, ''), r.DVT) AS DVT, r.MaKho, r.SoLuong, r.GiaBan, r.GiaTruoc, r.GiaVon, r.TienHang,
         r.CK, r.TienCK, r.CK2, r.TienCK2, r.ThanhTien, r.STTien, r.STCK, r.KhuyenMai, r.TrangThai, r.Field1, r.Huy, r.GhiChu
  FROM S04T_PhieuTraHangKH_ITEM_tmp r LEFT JOIN S00T_HangHoa h ON h.MaHang = r.MaHang
  WHERE r.ID1 IN (SELECT i.ID1 FROM S04T_HOADONBAN_INFO_tmp i WHERE i.MaBan = TableID AND i.MaKV = AreaID
                  UNION SELECT h.ID1 FROM S04T_PhieuTraHangKH_INFO_tmp h WHERE h.MaBan = TableID AND h.MaKV = AreaID)
  ORDER BY r.ID;
END//

-- Removes the open bill of a table (lines, returns, headers), e.g. the source of a merge.
CREATE PROCEDURE Delete_SaleInvoiceTemp(IN AreaID VARCHAR(20), IN TableID VARCHAR(20))
BEGIN
  DELETE b FROM S04T_HOADONBAN_ITEM_tmp b JOIN S04T_HOADONBAN_INFO_tmp i ON i.ID1 = b.ID1
  WHERE i.MaKV = AreaID AND i.MaBan = TableID;
  DELETE r FROM S04T_PhieuTraHangKH_ITEM_tmp r JOIN S04T_HOADONBAN_INFO_tmp i ON i.ID1 = r.ID1
  WHERE i.MaKV = AreaID AND i.MaBan = TableID;
  DELETE r FROM S04T_PhieuTraHangKH_ITEM_tmp r JOIN S04T_PhieuTraHangKH_INFO_tmp h ON h.ID1 = r.ID1
  WHERE h.MaKV = AreaID AND h.MaBan = TableID;
  DELETE h FROM S04T_PhieuTraHangKH_INFO_tmp h WHERE h.MaKV = AreaID AND h.MaBan = TableID;
  DELETE i FROM S04T_HOADONBAN_INFO_tmp i WHERE i.MaKV = AreaID AND i.MaBan = TableID;
END//

-- ------------------------------------------------------------------ open bill by number
CREATE PROCEDURE S04S_GetData_HoaDonBan_Info_Tmp(IN ID1 VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  SELECT i.* FROM S04T_HOADONBAN_INFO_tmp i WHERE i.ID1 = ID1 ORDER BY i.IDTuTang;
END//

CREATE PROCEDURE S04S_GetData_HoaDonBan_Item_Tmp(IN ID1 VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  SELECT b.* FROM S04T_HOADONBAN_ITEM_tmp b WHERE b.ID1 = ID1 ORDER BY b.ID;
END//

-- The lines of the bill with the lines of one item that differ only in quantity merged into
-- the first of them (stored that way, so the keys stay valid), then returned as above.
CREATE PROCEDURE S04S_GetData_HoaDonBan_Item_Tmp_GomNhom(IN ID1 VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  UPDATE S04T_HOADONBAN_ITEM_tmp f JOIN (
      SELECT MIN(b.ID) AS ID, SUM(b.SoLuong) AS SoLuong, SUM(b.TienHang) AS TienHang,
             SUM(b.TienCK) AS TienCK, SUM(b.TienCK2) AS TienCK2, SUM(b.ThanhTien) AS ThanhTien
      FROM S04T_HOADONBAN_ITEM_tmp b WHERE b.ID1 = ID1
      GROUP BY b.MaHang, b.TenHang, b.GiaBan, b.CK, b.CK2, b.STCK, b.STTien, b.KhuyenMai,
               b.TrangThai, b.Huy, b.MaKho, b.GhiChu
      HAVING COUNT(*) > 1) g ON g.ID = f.ID
  SET f.SoLuong = g.SoLuong, f.TienHang = g.TienHang, f.TienCK = g.TienCK,
      f.TienCK2 = g.TienCK2, f.ThanhTien = g.ThanhTien;
  DELETE d FROM S04T_HOADONBAN_ITEM_tmp d JOIN S04T_HOADONBAN_ITEM_tmp f
    ON f.ID1 = d.ID1 AND f.ID < d.ID AND f.MaHang = d.MaHang AND f.TenHang = d.TenHang
   AND f.GiaBan = d.GiaBan AND f.CK = d.CK AND f.CK2 = d.CK2 AND f.STCK = d.STCK AND f.STTien = d.STTien
   AND f.KhuyenMai = d.KhuyenMai AND f.TrangThai = d.TrangThai AND f.Huy = d.Huy
   AND f.MaKho = d.MaKho AND f.GhiChu = d.GhiChu
  WHERE d.ID1 = ID1;
  SELECT b.* FROM S04T_HOADONBAN_ITEM_tmp b WHERE b.ID1 = ID1 ORDER BY b.ID;
END//

CREATE PROCEDURE S04S_GetData_KHTraHang_Info_Tmp(IN ID1 VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  SELECT r.* FROM S04T_PhieuTraHangKH_INFO_tmp r WHERE r.ID1 = ID1 ORDER BY r.IDTuTang;
END//

CREATE PROCEDURE S04S_GetData_KHTraHang_Item_Tmp(IN ID1 VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  SELECT r.ID, r.ID1, r.MaHang, IF(r.TenHang = '', S00F_Ten(lang, h.TenHang_V, h.TenHang_E), r.TenHang) AS TenHang,
         IF(r.DVT = '', IFNULL(h.DVT, ''), r.DVT) AS DVT, r.MaKho, r.SoLuong, r.GiaBan, r.GiaTruoc, r.GiaVon, r.TienHang,
         r.CK, r.TienCK, r.CK2, r.TienCK2, r.ThanhTien, r.STTien, r.STCK, r.KhuyenMai, r.TrangThai, r.Field1, r.Huy, r.GhiChu
  FROM S04T_PhieuTraHangKH_ITEM_tmp r LEFT JOIN S00T_HangHoa h ON h.MaHang = r.MaHang WHERE r.ID1 = ID1 ORDER BY r.ID;
END//

-- ------------------------------------------------------------------ saved bill by number
CREATE PROCEDURE S04S_GetHoaDonBanSiInfo(IN ID1 VARCHAR(50))
BEGIN
  SELECT i.* FROM S04T_HOADONBAN_INFO i WHERE i.ID1 = ID1 ORDER BY i.IDTuTang;
END//

-- Lines of a saved bill with the warehouse name; Type 1 (default) all lines, 0 only the lines
-- not cancelled.
CREATE PROCEDURE S04S_GetHoaDonBanSiItem(IN ID1 VARCHAR(50), IN lang VARCHAR(10), IN Type INT)
BEGIN
  SELECT b.*, IFNULL(S00F_Ten(lang, k.TenKho_V, k.TenKho_E), '') AS TenKho
  FROM S04T_HOADONBAN_ITEM b LEFT JOIN S00T_KhoHang k ON k.MaKho = b.MaKho
  WHERE b.ID1 = ID1 AND (IFNULL(Type, 1) <> 0 OR b.Huy = FALSE)
  ORDER BY b.ID;
END//

CREATE PROCEDURE S04S_GetKHTraHangInfo(IN ID1 VARCHAR(50))
BEGIN
  SELECT r.* FROM S04T_PhieuTraHangKH_INFO r WHERE r.ID1 = ID1 ORDER BY r.IDTuTang;
END//

CREATE PROCEDURE S04S_GetKHTraHangItem(IN ID1 VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  SELECT r.ID, r.ID1, r.MaHang, IF(r.TenHang = '', S00F_Ten(lang, h.TenHang_V, h.TenHang_E), r.TenHang) AS TenHang,
         IF(r.DVT = '', IFNULL(h.DVT, ''), r.DVT) AS DVT, r.MaKho, r.SoLuong, r.GiaBan, r.GiaTruoc, r.GiaVon, r.TienHang,
         r.CK, r.TienCK, r.CK2, r.TienCK2, r.ThanhTien, r.STTien, r.STCK, r.KhuyenMai, r.TrangThai, r.Field1, r.Huy, r.GhiChu
  FROM S04T_PhieuTraHangKH_ITEM r LEFT JOIN S00T_HangHoa h ON h.MaHang = r.MaHang WHERE r.ID1 = ID1 ORDER BY r.ID;
END//

DELIMITER ;
