-- Settings and the rows the program expects to exist, plus a small floor and menu so that the
-- sales screen has something to show. Written for this project.

INSERT INTO S00T_HeThong (MaTS, GiaTri, DienGiai) VALUES
  ('SoLanInPhieu', '1', 'Copies of the payment slip'),
  ('SoLanInCheBien', '1', 'Copies of the kitchen ticket'),
  ('SoLanInTraMon', '1', 'Copies of the returned-items slip'),
  ('PhieuTTMacDinh', 'rptPhieuThanhToan.frx', 'Payment slip template'),
  ('FormatDate', 'dd/MM/yyyy', 'Date format'),
  ('FormatNumExcel', '#,##0.##', 'Number format of exports'),
  ('FormatNumReport', '#,##0', 'Number format of reports'),
  ('TinhGioKhiChonBan', '0', '1: offer the hourly charge when a table is chosen'),
  ('LuuPhieuKhiInHD', '0', '1: close the bill as soon as it is printed'),
  ('ChonBanMacDinh', '1', '1: a dish picked with no table chosen goes to the default table'),
  ('GhiNhanCongNo', '0', '1: print deposit and balance on the slip'),
  ('GiaTriMacDinhKhachDua', '0', 'Default of the amount paid: 0 none, 1 the total'),
  ('Message_InHoaDon', '0', '1: ask before printing the bill'),
  ('TinhTienGio', '0', '1: hourly charging on'),
  ('DoanhThuTinhDenNgayHomSau', '0', 'Bills before this hour count for the previous day'),
  ('LamTronTongTien', '0', '1: round the total'),
  ('GhiNhanTraMon', '1', '1: record returned dishes');

INSERT INTO sys_GiaTriMacDinh (FormName, KeyCode, GiaTri)
SELECT f.FormName, k.KeyCode, k.GiaTri
FROM (SELECT 'S04F_HoaDonBan' AS FormName UNION ALL SELECT 'S04F_HoaDonBan03') f
CROSS JOIN (SELECT 'ThoiDiemLayGiaBan' AS KeyCode, '0' AS GiaTri
            UNION ALL SELECT 'GiaTriMacDinhPhutThem', '0'
            UNION ALL SELECT 'CK', '0'
            UNION ALL SELECT 'LoaiThanhToan', 'TM'
            UNION ALL SELECT 'PhiPhucVu', '0'
            UNION ALL SELECT 'ThueSuat', '00') k;

INSERT INTO CompanyInfo (TenQuan, CompanyAddress, DienThoai) VALUES
  ('Quán S04', '1 Đường Mẫu, Quận 1', '0900000000');

INSERT INTO S00T_NhanVien (MaNV, TenNV, LapPhieu) VALUES
  ('NV01', 'Quản trị', TRUE), ('NV02', 'Thu ngân', TRUE), ('NV03', 'Phục vụ', FALSE);
INSERT INTO S00T_NguoiDung (UserID, MatKhau, MaNV) VALUES ('admin', '', 'NV01');
INSERT INTO S00T_KhachHang (MaKH, TenKH) VALUES ('KhachLe', 'Khách lẻ');
INSERT INTO S00T_HinhThucTT (MaHTTT, TenHTTT_V, TenHTTT_E, TienMat, STTu) VALUES
  ('TM', 'Tiền mặt', 'Cash', TRUE, 1), ('CK', 'Chuyển khoản', 'Bank transfer', FALSE, 2);
INSERT INTO S00T_ThueSuat (MaThue, TenThue_V, TenThue_E, ThueSuat) VALUES
  ('00', 'Không thuế', 'No tax', 0), ('10', 'Thuế 10%', 'Tax 10%', 10);
INSERT INTO S00T_KhoHang (MaKho, TenKho_V, TenKho_E, MacDinh) VALUES ('KBH', 'Kho bán hàng', 'Sales store', TRUE);
INSERT INTO S00T_PPTinhGiaVon (MaPP, TenPP_V, TenPP_E) VALUES ('TB', 'Bình quân', 'Average');
INSERT INTO S00T_NhomHang (MaNhom, TenNhom_V, TenNhom_E, MayIn, STTu) VALUES
  ('DU', 'Đồ uống', 'Drinks', 'QuayBar', 1), ('MA', 'Món ăn', 'Food', 'Bep', 2);
INSERT INTO S07T_LoaiKM (LoaiKMai, TenLoaiKM_V, TenLoaiKM_E) VALUES
  ('KMHoaDon', 'Giảm giá hóa đơn', 'Bill discount'),
  ('KMMaHang', 'Giảm giá mặt hàng', 'Item discount'),
  ('KMTangHang', 'Tặng hàng', 'Free items');

INSERT INTO S00T_KhuVuc (MaKV, TenKV_V, TenKV_E, STTu) VALUES ('KV01', 'Tầng trệt', 'Ground floor', 1);
INSERT INTO S00T_Ban (MaKV, MaBan, STTu) VALUES
  ('KV01', 'B01', 1), ('KV01', 'B02', 2), ('KV01', 'B03', 3), ('KV01', 'B04', 4), ('KV01', 'B05', 5), ('KV01', 'B06', 6);

-- One price list, used all day in every area; its column in the price matrix.
INSERT INTO S00T_DMBangGia (MaBG, TenBG_V, TenBG_E) VALUES ('BG01', 'Giá bán', 'Price');
ALTER TABLE S00T_BangGia ADD COLUMN BG01 DOUBLE NOT NULL DEFAULT 0;
INSERT INTO S00T_LienKetBangGia (MaKV, MaBG, TuGio, TuPhut, DenGio, DenPhut) VALUES ('', 'BG01', 0, 0, 23, 59);

INSERT INTO S00T_HangHoa (MaHang, TenHang_V, TenHang_E, DVT, NhomHang, STTu, LoaiHH, NgayTao, HienThi, GiaBanSi) VALUES
  ('CF01', 'Cà phê đen', 'Black coffee', 'Ly', 'DU', 1, 0, NOW(), TRUE, 18000),
  ('CF02', 'Cà phê sữa', 'Milk coffee', 'Ly', 'DU', 2, 0, NOW(), TRUE, 22000),
  ('NC01', 'Nước cam', 'Orange juice', 'Ly', 'DU', 3, 0, NOW(), TRUE, 25000),
  ('MA01', 'Cơm chiên', 'Fried rice', 'Dĩa', 'MA', 4, 0, NOW(), TRUE, 40000),
  ('TienGio', 'Tiền giờ', 'Hourly charge', 'Giờ', '', 5, 2, NOW(), FALSE, 0),
  ('TienGio2', 'Tiền giờ 2', 'Hourly charge 2', 'Giờ', '', 6, 2, NOW(), FALSE, 0);
UPDATE S00T_BangGia g SET g.BG01 = CASE g.MaHang WHEN 'CF01' THEN 20000 WHEN 'CF02' THEN 25000
  WHEN 'NC01' THEN 30000 WHEN 'MA01' THEN 45000 WHEN 'TienGio' THEN 60000 WHEN 'TienGio2' THEN 80000 ELSE 0 END;
