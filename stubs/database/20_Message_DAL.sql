-- MariaDB stand-in for the product's SQL Server database (not part of the product): Message_DAL's
-- procedures (messages between users: send, address, update, delete).
DROP PROCEDURE IF EXISTS sp_appTinNhan_Send;
DROP PROCEDURE IF EXISTS sp_appTinNhan_Send_ToUser;
DROP PROCEDURE IF EXISTS sp_FORUM_Message_Update;
DROP PROCEDURE IF EXISTS sp_FORUM_Message_Delete;
DELIMITER $$
CREATE PROCEDURE sp_appTinNhan_Send(pUserName VARCHAR(50), pContent TEXT, pTitle VARCHAR(500), pFromUser VARCHAR(50),
    pAttachment VARCHAR(500))
BEGIN
    INSERT INTO appTinNhan (UserName, Title, Content, FromUser, Attachment, SendDate)
    VALUES (pUserName, pTitle, pContent, pFromUser, pAttachment, NOW());
END$$
-- Addresses a sent message to a user. The caller passes what ExecuteSP gave back for the send, which
-- here is the rows affected, not the new ID; so when pID_tin_nhan is not a message still without a
-- recipient, the newest such message (the one just sent) is taken.
CREATE PROCEDURE sp_appTinNhan_Send_ToUser(pID_tin_nhan INT, pToUser VARCHAR(50))
BEGIN
    DECLARE vID INT;
    SELECT MAX(t.ID_tin_nhan) INTO vID FROM appTinNhan t
    WHERE NOT EXISTS (SELECT 1 FROM appTinNhan_ToUser r WHERE r.ID_tin_nhan = t.ID_tin_nhan)
      AND (t.ID_tin_nhan = pID_tin_nhan OR NOT EXISTS (SELECT 1 FROM appTinNhan x WHERE x.ID_tin_nhan = pID_tin_nhan
          AND NOT EXISTS (SELECT 1 FROM appTinNhan_ToUser y WHERE y.ID_tin_nhan = x.ID_tin_nhan)));
    INSERT INTO appTinNhan_ToUser (ID_tin_nhan, ToUser) VALUES (IFNULL(vID, pID_tin_nhan), pToUser);
END$$
CREATE PROCEDURE sp_FORUM_Message_Update(pID INT, pTitle VARCHAR(500), pContent TEXT, pFromUser VARCHAR(50), pToUser VARCHAR(50),
    pSendDate DATETIME, pViewed BOOLEAN)
BEGIN
    UPDATE FORUM_Message SET Title = pTitle, Content = pContent, FromUser = pFromUser, ToUser = pToUser, SendDate = pSendDate,
        Viewed = IFNULL(pViewed, 0)
    WHERE ID = pID;
END$$
CREATE PROCEDURE sp_FORUM_Message_Delete(pID INT)
BEGIN
    DELETE FROM FORUM_Message WHERE ID = pID;
END$$
DELIMITER ;
