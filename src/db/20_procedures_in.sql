-- Data of the printed slips (payment slip, kitchen ticket, returned-items slip, hourly lines),
-- the shop's details and the cashier's quick day report. Written for this project.
-- A bill is read from the open tables while it is open, else from the saved ones (views S04V_*).
DELIMITER //

-- Payment slip of bill ID1 read from the open (Tam 1) or saved (Tam 0) copy. Type 0: one header
-- row with the totals the slip prints (TotalAmount goods, CostAmount service charge, DiscAmount
-- discount, VATAmount tax, TotalPayment to pay, Field4 paid by the customer, PaidAmount deposit);
-- InLai is 1 on a reprint. Type 1: the lines, one per item and price (a line without a unit takes
-- the item's), hourly lines left out (they are printed from S04S_GetData_TienGio_Print).
CREATE PROCEDURE S04S_InPhieuThanhToan(IN ID1 VARCHAR(50), IN lang VARCHAR(10), IN Type INT, IN Reprint INT, IN Tam INT)
BEGIN
  IF IFNULL(Type, 0) = 0 THEN
    SELECT i.ID1, i.ID2, i.MaKV, IFNULL(S00F_Ten(lang, k.TenKV_V, k.TenKV_E), '') AS TenKV, i.MaBan,
           i.NgayLap, i.Field3 AS GioDen, NOW() AS GioIn, i.MaKH, IFNULL(c.TenKH, i.MaKH) AS TenKH,
           i.MaNVLap, S00F_TenNhanVien(i.MaNVLap) AS TenNVLap, S00F_TenNhanVien(i.NVPVu) AS TenNVPVu,
           i.SoKhachHang, i.MaTheVip, i.GhiChu, i.PhiPhucVu, i.CK, IFNULL(t.ThueSuat, 0) AS PhanTramThue,
           i.SoGio, i.TienGio,
           i.TienHang AS TotalAmount, i.TienPhiPhucVu AS CostAmount, i.TienCK AS DiscAmount,
           i.TienThue AS VATAmount, i.TongTien AS TotalPayment, i.Field4, i.TamUng AS PaidAmount,
           GREATEST(i.Field4 - i.TongTien, 0) AS ChangeAmount,
           IF(IFNULL(Reprint, 0) = 1 OR i.Field1 > 1, 1, 0) AS InLai
    FROM S04V_HOADONBAN_INFO i
    LEFT JOIN S00T_KhuVuc k ON k.MaKV = i.MaKV
    LEFT JOIN S00T_KhachHang c ON c.MaKH = i.MaKH
    LEFT JOIN S00T_ThueSuat t ON t.MaThue = i.ThueSuat
    WHERE i.ID1 = ID1 AND i.Tam = Tam
    ORDER BY i.IDTuTang LIMIT 1;
  ELSE
    SELECT b.MaHang AS DishID, MIN(b.TenHang) AS DishName, IFNULL(NULLIF(MIN(b.DVT), ''), MIN(h.DVT)) AS Unit, SUM(b.SoLuong) AS Qty,
           b.GiaBan AS Price, b.CK AS Discount, SUM(b.TienCK) AS DiscAmount, SUM(b.ThanhTien) AS Amount,
           MAX(b.GhiChu) AS Note, S00F_Bool(b.KhuyenMai) AS Gift
    FROM S04V_HOADONBAN_ITEM b LEFT JOIN S00T_HangHoa h ON h.MaHang = b.MaHang
    WHERE b.ID1 = ID1 AND b.Tam = Tam AND b.MaHang NOT IN ('TienGio', 'TienGio2')
    GROUP BY b.MaHang, b.GiaBan, b.CK, b.KhuyenMai
    HAVING SUM(b.SoLuong) <> 0
    ORDER BY MIN(b.ID);
  END IF;
END//

CREATE PROCEDURE S00S_GetReport_HoaDonBan(IN ID1 VARCHAR(50), IN lang VARCHAR(10), IN Type INT, IN Reprint INT)
BEGIN
  CALL S04S_InPhieuThanhToan(ID1, lang, Type, Reprint, S00F_HoaDonDangMo(ID1));
END//

-- The same slip for a saved bill (the detail screen); the open copy when it is not saved yet.
CREATE PROCEDURE S00S_GetReport_HoaDonBan_RePrint(IN ID1 VARCHAR(50), IN lang VARCHAR(10), IN Type INT)
BEGIN
  CALL S04S_InPhieuThanhToan(ID1, lang, Type, 1,
    IF(EXISTS (SELECT 1 FROM S04T_HOADONBAN_INFO i WHERE i.ID1 = ID1), 0, 1));
END//

-- Hourly-charge lines of bill ID1 for the slip; Note is "HH:mm->HH:mm,hours".
CREATE PROCEDURE S04S_GetData_TienGio_Print(IN ID1 VARCHAR(50), IN lang VARCHAR(10), IN Reprint INT)
BEGIN
  SELECT b.MaHang AS DishID, b.TenHang AS DishName, b.SoLuong AS Qty, b.GiaBan AS Price,
         b.CK AS Discount, b.TienCK AS DiscAmount, b.ThanhTien AS Amount, b.GhiChu AS Note
  FROM S04V_HOADONBAN_ITEM b
  WHERE b.ID1 = ID1 AND b.Tam = S00F_HoaDonDangMo(ID1) AND b.MaHang IN ('TienGio', 'TienGio2')
  ORDER BY b.ID;
END//

-- Kitchen printers of bill MaPhieu: the printers of the groups of its lines and returned lines
-- (items outside any group, like the hourly charge, go to no kitchen). A group without a
-- printer gives a NULL row, which the caller reports.
CREATE PROCEDURE S04S_GetMayInCheBien(IN MaPhieu VARCHAR(50))
BEGIN
  DECLARE v_tam INT DEFAULT S00F_HoaDonDangMo(MaPhieu);
  SELECT DISTINCT NULLIF(n.MayIn, '') AS MayIn
  FROM (SELECT b.MaHang FROM S04V_HOADONBAN_ITEM b WHERE b.ID1 = MaPhieu AND b.Tam = v_tam
        UNION SELECT r.MaHang FROM S04V_PhieuTraHangKH_ITEM r WHERE r.ID1 = MaPhieu AND r.Tam = v_tam) x
  JOIN S00T_HangHoa h ON h.MaHang = x.MaHang
  JOIN S00T_NhomHang n ON n.MaNhom = h.NhomHang
  ORDER BY MayIn;
END//

-- Header shared by the kitchen ticket and the returned-items slip: always one row.
CREATE PROCEDURE S04S_InPhieuBep_Info(IN ID1 VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  DECLARE v_tam INT DEFAULT S00F_HoaDonDangMo(ID1);
  SELECT IFNULL(i.ID1, ID1) AS ID1, i.ID2, i.MaKV, IFNULL(S00F_Ten(lang, k.TenKV_V, k.TenKV_E), '') AS TenKV,
         i.MaBan, i.NgayLap, i.Field3 AS GioDen, NOW() AS GioIn,
         S00F_TenNhanVien(i.NVChonMon) AS TenNVChonMon, S00F_TenNhanVien(i.NVPVu) AS TenNVPVu,
         i.SoKhachHang, i.SoLanInCheBien, i.GhiChu
  FROM (SELECT 1 AS x) d
  LEFT JOIN S04V_HOADONBAN_INFO i ON i.ID1 = ID1 AND i.Tam = v_tam
  LEFT JOIN S00T_KhuVuc k ON k.MaKV = i.MaKV
  ORDER BY i.IDTuTang LIMIT 1;
END//

-- Kitchen ticket. Type 0: the header (the caller adds MayIn). Type 1: the lines not yet sent to
-- the kitchen (TrangThai 0) whose group prints on Printer ('' = every printer); a line without a
-- name or unit takes the item's, in the bill's language.
CREATE PROCEDURE S00S_GetReport_InCheBien(IN ID1 VARCHAR(50), IN lang VARCHAR(10), IN Type INT, IN Printer VARCHAR(255))
BEGIN
  IF IFNULL(Type, 0) = 0 THEN
    CALL S04S_InPhieuBep_Info(ID1, lang);
  ELSE
    SELECT b.MaHang AS DishID, IF(b.TenHang = '', S00F_Ten(lang, h.TenHang_V, h.TenHang_E), b.TenHang) AS DishName,
           IF(b.DVT = '', h.DVT, b.DVT) AS Unit, SUM(b.SoLuong) AS Qty,
           b.GhiChu AS Note, n.MaNhom, S00F_Ten(lang, n.TenNhom_V, n.TenNhom_E) AS TenNhom
    FROM S04V_HOADONBAN_ITEM b
    JOIN S00T_HangHoa h ON h.MaHang = b.MaHang
    JOIN S00T_NhomHang n ON n.MaNhom = h.NhomHang
    WHERE b.ID1 = ID1 AND b.Tam = S00F_HoaDonDangMo(ID1) AND b.TrangThai = 0
      AND (IFNULL(Printer, '') = '' OR n.MayIn = Printer)
    GROUP BY n.STTu, n.MaNhom, n.TenNhom_V, n.TenNhom_E, b.MaHang, b.TenHang, b.DVT, b.GhiChu
    HAVING SUM(b.SoLuong) <> 0
    ORDER BY n.STTu, n.MaNhom, MIN(b.ID);
  END IF;
END//

-- Returned-items slip. Type 0: the header with the amount returned. Type 1: the returned lines
-- not printed yet (Field1 and TrangThai not 3) whose group prints on Printer ('' = every printer),
-- a line without a name or unit taking the item's, in the bill's language.
CREATE PROCEDURE S00S_GetReport_HoaDonBan_TraHang(IN ID1 VARCHAR(50), IN lang VARCHAR(10), IN Type INT, IN Printer VARCHAR(255))
BEGIN
  DECLARE v_tam INT DEFAULT S00F_HoaDonDangMo(ID1);
  IF IFNULL(Type, 0) = 0 THEN
    SELECT IFNULL(i.ID1, ID1) AS ID1, i.ID2, i.MaKV, IFNULL(S00F_Ten(lang, k.TenKV_V, k.TenKV_E), '') AS TenKV,
           i.MaBan, NOW() AS GioIn, S00F_TenNhanVien(i.NVPVu) AS TenNVPVu,
           IFNULL((SELECT SUM(r.ThanhTien) FROM S04V_PhieuTraHangKH_ITEM r
                   WHERE r.ID1 = ID1 AND r.Tam = v_tam AND r.Field1 <> 3 AND r.TrangThai <> 3), 0) AS TienTraHang
    FROM (SELECT 1 AS x) d
    LEFT JOIN S04V_HOADONBAN_INFO i ON i.ID1 = ID1 AND i.Tam = v_tam
    LEFT JOIN S00T_KhuVuc k ON k.MaKV = i.MaKV
    ORDER BY i.IDTuTang LIMIT 1;
  ELSE
    SELECT r.MaHang AS DishID, IF(r.TenHang = '', S00F_Ten(lang, h.TenHang_V, h.TenHang_E), r.TenHang) AS DishName,
           IF(r.DVT = '', h.DVT, r.DVT) AS Unit, r.SoLuong AS Qty, r.GiaBan AS Price,
           r.ThanhTien AS Amount, r.GhiChu AS Note, S00F_Ten(lang, n.TenNhom_V, n.TenNhom_E) AS TenNhom
    FROM S04V_PhieuTraHangKH_ITEM r
    JOIN S00T_HangHoa h ON h.MaHang = r.MaHang
    JOIN S00T_NhomHang n ON n.MaNhom = h.NhomHang
    WHERE r.ID1 = ID1 AND r.Tam = v_tam AND r.Field1 <> 3 AND r.TrangThai <> 3
      AND (IFNULL(Printer, '') = '' OR n.MayIn = Printer)
    ORDER BY r.ID;
  END IF;
END//

CREATE PROCEDURE Company_Info()
BEGIN
  SELECT c.TenQuan, c.CompanyAddress, c.DienThoai, c.MaSoThue
  FROM CompanyInfo c ORDER BY c.ID LIMIT 1;
END//

-- Cashier's quick report of the business day of Ngay (which starts at the hour set in
-- DoanhThuTinhDenNgayHomSau) over the saved, not cancelled retail bills of NVThuNgan ('' = all
-- cashiers). Type 0: one summary row. Type 1: the items sold, one row per item.
CREATE PROCEDURE CF01S_GetReport_Fast(IN Ngay DATETIME, IN NVThuNgan VARCHAR(50), IN Type INT)
BEGIN
  DECLARE v_h INT DEFAULT IFNULL((SELECT CAST(h.GiaTri AS INT) FROM S00T_HeThong h
                                  WHERE h.MaTS = 'DoanhThuTinhDenNgayHomSau' AND h.Field1 = TRUE), 0);
  DECLARE v_tu DATETIME DEFAULT TIMESTAMP(DATE(IFNULL(Ngay, NOW()) - INTERVAL v_h HOUR)) + INTERVAL v_h HOUR;
  DECLARE v_den DATETIME DEFAULT v_tu + INTERVAL 1 DAY;
  DECLARE v_nv VARCHAR(50) DEFAULT IFNULL(NVThuNgan, '');
  IF IFNULL(Type, 0) = 0 THEN
    SELECT DATE(v_tu) AS Ngay, v_tu AS TuLuc, v_den AS DenLuc, v_nv AS MaNVThuNgan,
           IF(v_nv = '', '', S00F_TenNhanVien(v_nv)) AS TenNVThuNgan,
           COUNT(*) AS SoHoaDon, IFNULL(SUM(i.SoKhachHang), 0) AS SoKhach,
           IFNULL(SUM(i.TienHang), 0) AS TienHang, IFNULL(SUM(i.TienCK), 0) AS TienCK,
           IFNULL(SUM(i.TienPhiPhucVu), 0) AS TienPhiPhucVu, IFNULL(SUM(i.TienThue), 0) AS TienThue,
           IFNULL(SUM(i.TongTien), 0) AS TongTien,
           IFNULL(SUM(IF(IFNULL(t.TienMat, TRUE), i.TongTien, 0)), 0) AS TienMat,
           IFNULL(SUM(IF(IFNULL(t.TienMat, TRUE), 0, i.TongTien)), 0) AS TienKhac,
           IFNULL(SUM((SELECT SUM(r.TongTien) FROM S04T_PhieuTraHangKH_INFO r
                       WHERE r.ID1 = i.ID1 AND r.Huy = FALSE)), 0) AS TienTraHang
    FROM S04T_HOADONBAN_INFO i LEFT JOIN S00T_HinhThucTT t ON t.MaHTTT = i.LoaiThanhToan
    WHERE i.Huy = FALSE AND i.SiLe = TRUE AND IFNULL(i.Field3, i.NgayLap) >= v_tu AND IFNULL(i.Field3, i.NgayLap) < v_den
      AND (v_nv = '' OR i.MaNVLap = v_nv);
  ELSE
    SELECT b.MaHang, MIN(b.TenHang) AS TenHang, IFNULL(NULLIF(MIN(b.DVT), ''), MIN(h.DVT)) AS DVT, SUM(b.SoLuong) AS SoLuong,
           SUM(b.TienHang) AS TienHang, SUM(b.TienCK) AS TienCK, SUM(b.ThanhTien) AS ThanhTien
    FROM S04T_HOADONBAN_INFO i JOIN S04T_HOADONBAN_ITEM b ON b.ID1 = i.ID1 LEFT JOIN S00T_HangHoa h ON h.MaHang = b.MaHang
    WHERE i.Huy = FALSE AND i.SiLe = TRUE AND IFNULL(i.Field3, i.NgayLap) >= v_tu AND IFNULL(i.Field3, i.NgayLap) < v_den
      AND (v_nv = '' OR i.MaNVLap = v_nv)
    GROUP BY b.MaHang
    ORDER BY MIN(b.ID);
  END IF;
END//

DELIMITER ;
