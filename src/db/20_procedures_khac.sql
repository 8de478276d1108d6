-- Staff, the move/merge log, VIP cards and promotions. Written for this project.
DELIMITER //

-- The staff member linked to a login.
CREATE PROCEDURE S00S_GetEmpID_ByUser(IN UserID VARCHAR(50), IN lang VARCHAR(10))
BEGIN
  SELECT n.MaNV AS Code, n.TenNV AS Name
  FROM S00T_NguoiDung u JOIN S00T_NhanVien n ON n.MaNV = u.MaNV
  WHERE u.UserID = UserID AND u.SuDung = TRUE;
END//

-- Staff who may issue bills (the shifts of the end-of-shift screen).
CREATE PROCEDURE S00S_GetDataNhanVienLapPhieu(IN lang VARCHAR(10))
BEGIN
  SELECT n.MaNV AS Code, n.TenNV AS Name
  FROM S00T_NhanVien n WHERE n.LapPhieu = TRUE AND n.SuDung = TRUE
  ORDER BY n.MaNV;
END//

-- Log of a table move (ChuyenBan), merge (GopBan) or split (TachBan).
CREATE PROCEDURE S04S_GhiLogChuyenGopBan(IN ID1 VARCHAR(50), IN ID2 VARCHAR(50), IN MaBanCu VARCHAR(20),
  IN KhuVucCu VARCHAR(20), IN MaBanMoi VARCHAR(20), IN KhuVucMoi VARCHAR(20), IN Loai VARCHAR(20), IN lang VARCHAR(10))
BEGIN
  INSERT INTO S04T_LogChuyenGopBan (NgayGhi, ID1, ID2, MaBanCu, KhuVucCu, MaBanMoi, KhuVucMoi, Loai)
  VALUES (NOW(), IFNULL(ID1, ''), IFNULL(ID2, ''), IFNULL(MaBanCu, ''), IFNULL(KhuVucCu, ''),
          IFNULL(MaBanMoi, ''), IFNULL(KhuVucMoi, ''), IFNULL(Loai, ''));
END//

-- VIP cards for the type-ahead box: Code the card, Name the holder, Field3 the phone.
CREATE PROCEDURE S07S_GetInfo_TheVip()
BEGIN
  SELECT v.MaThe AS Code, v.TenKH AS Name, v.DienThoai AS Field3
  FROM S07T_TheVip v ORDER BY v.MaThe;
END//

-- VIP card details; a card past its expiry date counts as not in use (no discount).
CREATE PROCEDURE S07S_LayThongTin_TheVip()
BEGIN
  SELECT v.MaThe, v.TenKH, v.DiaChi, v.DienThoai,
         IFNULL(v.NgayPhatHanh, TIMESTAMP('1900-01-01')) AS NgayPhatHanh,
         IFNULL(v.NgayHetHan, TIMESTAMP('1900-01-01')) AS NgayHetHan,
         S00F_Bool(v.SuDung AND (v.NgayHetHan IS NULL OR DATE(v.NgayHetHan) >= CURDATE())) AS SuDung,
         v.MucChietKhau, v.DiemTichLuy
  FROM S07T_TheVip v ORDER BY v.MaThe;
END//

-- Bill discount of promotion MaKM (KMHoaDon, in use and running today) for a bill of SoTien:
-- the rule with the highest threshold not above SoTien. STCK TRUE: TienCK is the amount; FALSE:
-- CK is the percent (TienCK is then worked out from SoTien).
CREATE PROCEDURE S07S_TinhChietKhauHoaDon(IN MaKM VARCHAR(50), IN SoTien DOUBLE)
BEGIN
  SELECT q.STCK, IF(q.STCK, IF(IFNULL(SoTien, 0) = 0, 0, q.TienCK * 100 / SoTien), q.CK) AS CK,
         IF(q.STCK, q.TienCK, ROUND(IFNULL(SoTien, 0) * q.CK / 100)) AS TienCK
  FROM S07T_KM_HoaDon q JOIN S07T_ChuongTrinhKM p ON p.ID1 = q.ID1
  WHERE q.ID1 = MaKM AND q.TuTien <= IFNULL(SoTien, 0)
    AND p.LoaiKMai = 'KMHoaDon' AND p.SuDung = TRUE
    AND (p.NgayBD IS NULL OR DATE(p.NgayBD) <= CURDATE()) AND (p.NgayKT IS NULL OR DATE(p.NgayKT) >= CURDATE())
  ORDER BY q.TuTien DESC, q.ID LIMIT 1;
END//

-- Gift rules of promotion MaKM (KMTangHang, running today): per group NhomKM, the items to buy
-- (KMai FALSE) and the items given (KMai TRUE), with quantities.
CREATE PROCEDURE S07S_LayChietKhauHangTangHang(IN MaKM VARCHAR(50))
BEGIN
  SELECT q.NhomKM, q.KMai, q.MaHang, IFNULL(h.TenHang_V, q.MaHang) AS TenHang, IFNULL(h.DVT, '') AS DVT, q.SoLuong
  FROM S07T_KM_TangHang q JOIN S07T_ChuongTrinhKM p ON p.ID1 = q.ID1
  LEFT JOIN S00T_HangHoa h ON h.MaHang = q.MaHang
  WHERE q.ID1 = MaKM AND p.LoaiKMai = 'KMTangHang' AND p.SuDung = TRUE
    AND (p.NgayBD IS NULL OR DATE(p.NgayBD) <= CURDATE()) AND (p.NgayKT IS NULL OR DATE(p.NgayKT) >= CURDATE())
  ORDER BY q.NhomKM, q.KMai, q.ID;
END//

-- Per-item discounts of promotion MaKM ('' = every KMMaHang promotion running today): one row per
-- item, from the promotion with the best priority (lowest UuTien).
CREATE PROCEDURE S07S_LayChietKhauHangHoa(IN MaKM VARCHAR(50))
BEGIN
  SELECT x.MaHang, x.STCK, x.CK, x.TienCK, x.ID1
  FROM (SELECT q.MaHang, q.STCK, q.CK, q.TienCK, q.ID1,
               ROW_NUMBER() OVER (PARTITION BY q.MaHang ORDER BY p.UuTien, p.ID1, q.ID) AS Thu
        FROM S07T_KM_HangHoa q JOIN S07T_ChuongTrinhKM p ON p.ID1 = q.ID1
        WHERE (IFNULL(MaKM, '') = '' OR q.ID1 = MaKM) AND p.LoaiKMai = 'KMMaHang' AND p.SuDung = TRUE
          AND (p.NgayBD IS NULL OR DATE(p.NgayBD) <= CURDATE()) AND (p.NgayKT IS NULL OR DATE(p.NgayKT) >= CURDATE())) x
  WHERE x.Thu = 1
  ORDER BY x.MaHang;
END//

DELIMITER ;
