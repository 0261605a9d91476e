-- MariaDB stand-in for the product's SQL Server database (not part of the product): program users
-- (002 UniCore Users_DAL, the sign-in): the user rows, their rights in a module and their classes.
DROP PROCEDURE IF EXISTS sp_htUsers_Load_List;
DROP PROCEDURE IF EXISTS sp_htUsersQuyen_Load_List;
DROP PROCEDURE IF EXISTS sp_htUsersLop_Load_List;
DELIMITER $$
-- NULL lists every user.
CREATE PROCEDURE sp_htUsers_Load_List(pUserName VARCHAR(50))
BEGIN
    SELECT UserID, UserName, Full_name, ID_khoa, ID_Bomon FROM htUsers
    WHERE pUserName IS NULL OR UserName = pUserName
    ORDER BY UserName;
END$$
CREATE PROCEDURE sp_htUsersQuyen_Load_List(pUserID INT, pID_phan_he INT)
BEGIN
    SELECT UserID, ID_phan_he, ID_chuc_nang, Quyen_them, Quyen_sua, Quyen_xoa FROM htUsersQuyen
    WHERE UserID = pUserID AND (pID_phan_he IS NULL OR ID_phan_he = pID_phan_he)
    ORDER BY ID_chuc_nang;
END$$
CREATE PROCEDURE sp_htUsersLop_Load_List(pUserID INT)
BEGIN
    SELECT ul.ID_lop, l.Ten_lop FROM htUsersLop ul
    LEFT JOIN svLop l ON l.ID_lop = ul.ID_lop
    WHERE ul.UserID = pUserID
    ORDER BY ul.ID_lop;
END$$
DELIMITER ;
