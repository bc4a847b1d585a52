-- One MariaDB procedure for each Garromex__Web_* procedure that src/Models calls, with the
-- parameter names of the designer files and the result columns their Result classes map.
-- Columns are qualified with their table, since a bare name means the procedure's parameter.
DELIMITER //

CREATE FUNCTION XmlText(s VARCHAR(1000)) RETURNS VARCHAR(4000) DETERMINISTIC
    RETURN REPLACE(REPLACE(REPLACE(s, '&', '&amp;'), '<', '&lt;'), '>', '&gt;') //

-- The claimant of a signed-in user, created on first use.
CREATE PROCEDURE Garromex__Web_GetUniqueIndentifierByLoginUserID(IN UserID VARCHAR(50))
BEGIN
    INSERT IGNORE INTO UniqueIdentifier (UserId) VALUES (UserID);
    SELECT u.UniqueIdentifierID FROM UniqueIdentifier u WHERE u.UserId = UserID;
END //

CREATE PROCEDURE Garromex__Web_SubPromotion_GetItemsByIDs(IN GroupTypeID TINYINT UNSIGNED, IN Garromex_BrandID TINYINT UNSIGNED)
BEGIN
    SELECT p.SubPromotionID, p.SubPromotionName, p.IsSoccer FROM SubPromotion p
    WHERE p.GroupTypeID = GroupTypeID AND p.Garromex__BrandID = Garromex_BrandID
    ORDER BY p.SubPromotionID;
END //

-- -1 gives every year; a promotion gives the years from its first vehicle year on.
CREATE PROCEDURE Garromex__Web_Garromex__VehicleYear_GetItemsBySubPromotionID(IN SubPromotionID INT)
BEGIN
    SELECT y.VehicleYearID AS Garromex__VehicleYearID, y.VehicleYear AS Garromex__VehicleYear FROM VehicleYear y
    WHERE SubPromotionID = -1
       OR y.VehicleYear + 0 >= (SELECT p.FirstVehicleYear FROM SubPromotion p WHERE p.SubPromotionID = SubPromotionID)
    ORDER BY y.VehicleYear DESC;
END //

-- The makes that have a model in the year.
CREATE PROCEDURE Garromex__Web_Garromex__VehicleMake_GetItemsByIDs(IN SubPromotion INT, IN Garromex__VehicleYearID TINYINT UNSIGNED)
BEGIN
    SELECT DISTINCT k.VehicleMakeID AS Garromex__VehicleMakeID, k.VehicleMake AS Garromex__VehicleMake
    FROM VehicleMake k JOIN VehicleModel m ON m.VehicleMakeID = k.VehicleMakeID
    WHERE Garromex__VehicleYearID BETWEEN m.FirstYearID AND m.LastYearID
    ORDER BY k.VehicleMake;
END //

CREATE PROCEDURE Garromex__Web_Garromex__VehicleModel_GetItemsByIDs(IN SubPromotionID INT, IN Garromex__VehicleMakeID SMALLINT, IN Garromex__VehicleyearID TINYINT UNSIGNED)
BEGIN
    SELECT m.VehicleModelID AS Garromex__VehicleModelID, m.VehicleModel AS Garromex__VehicleModel FROM VehicleModel m
    WHERE m.VehicleMakeID = Garromex__VehicleMakeID AND Garromex__VehicleyearID BETWEEN m.FirstYearID AND m.LastYearID
    ORDER BY m.VehicleModel;
END //

-- The promotion's survey as <SurveyInformation><SurveyQuestionInfo><SurveyQuestion>... with each
-- question's answers in SurveyQuestionDataInfo.
CREATE PROCEDURE Garromex__Web_SurveyInformaton_GetInfoBySubPromotionID(IN SubPromotionID INT)
BEGIN
    SELECT CONCAT('<SurveyInformation><SurveyQuestionInfo>', IFNULL((
        SELECT GROUP_CONCAT(CONCAT('<SurveyQuestion><SurveyQuestionID>', q.SurveyQuestionID,
            '</SurveyQuestionID><SurveyQuestionNumber>', q.SurveyQuestionNumber,
            '</SurveyQuestionNumber><SurveyQuestionText>', XmlText(q.SurveyQuestionText),
            '</SurveyQuestionText><SurveyQuestionDataInfo>', IFNULL((
                SELECT GROUP_CONCAT(CONCAT('<SurveyQuestionData><SurveyQuestionData>', XmlText(d.SurveyQuestionData),
                    '</SurveyQuestionData><SurveyQuestionDataID>', d.SurveyQuestionDataID, '</SurveyQuestionDataID></SurveyQuestionData>')
                    ORDER BY d.SurveyQuestionDataID SEPARATOR '')
                FROM SurveyQuestionData d WHERE d.SurveyQuestionID = q.SurveyQuestionID), ''),
            '</SurveyQuestionDataInfo></SurveyQuestion>') ORDER BY q.SurveyQuestionNumber SEPARATOR '')
        FROM SurveyQuestion q WHERE q.SubPromotionID = SubPromotionID), ''),
        '</SurveyQuestionInfo></SurveyInformation>') AS XMLResult;
END //

-- Creates the cart when CartID is 0, else updates it; the answers of SurveyXML
-- (<Survey><Question><Number/><Value/></Question>...) replace the cart's survey.
CREATE PROCEDURE Garromex__Web_Cart_Alternate_Page1_Update(IN CartID INT, IN UniquIdentifierID INT, IN UserId VARCHAR(40),
    IN SubPromotionID INT, IN NotificationOptIn BOOLEAN, IN SurveyXML LONGTEXT, IN CreateUser VARCHAR(200))
BEGIN
    DECLARE v_cart INT DEFAULT IFNULL(CartID, 0);
    DECLARE i INT DEFAULT 1;
    DECLARE n INT DEFAULT ExtractValue(IFNULL(SurveyXML, ''), 'count(/Survey/Question)');
    DECLARE v_number INT;
    DECLARE v_value INT;
    IF v_cart = 0 THEN
        INSERT INTO Cart (UniqueIdentifierID, UserId, SubPromotionID, NotificationOptIn, CreateUser)
        VALUES (IFNULL(UniquIdentifierID, 0), UserId, SubPromotionID, IFNULL(NotificationOptIn, FALSE), IFNULL(CreateUser, ''));
        SET v_cart = LAST_INSERT_ID();
    ELSE
        UPDATE Cart c SET c.SubPromotionID = SubPromotionID, c.NotificationOptIn = IFNULL(NotificationOptIn, FALSE)
        WHERE c.CartID = v_cart;
    END IF;
    DELETE s FROM CartSurvey s WHERE s.CartID = v_cart;
    WHILE i <= n DO
        SET v_number = ExtractValue(SurveyXML, '/Survey/Question[$i]/Number');
        SET v_value = ExtractValue(SurveyXML, '/Survey/Question[$i]/Value');
        INSERT INTO CartSurvey (CartID, SurveyQuestionID, SurveyQuestionDataID)
        SELECT v_cart, q.SurveyQuestionID, IF(v_value > 0, v_value, NULL) FROM SurveyQuestion q
        WHERE q.SubPromotionID = SubPromotionID AND q.SurveyQuestionNumber = v_number;
        SET i = i + 1;
    END WHILE;
    SELECT v_cart AS CartID;
END //

CREATE PROCEDURE Garromex__Web_Cart_Alternate_Page1_GetInformation(IN CartID INT)
BEGIN
    SELECT c.CartID, c.SubPromotionID, c.NotificationOptIn FROM Cart c WHERE c.CartID = CartID;
END //

CREATE PROCEDURE Garromex__Web_CartSurvey__Garromex_GetItemsByCartID(IN CartID INT)
BEGIN
    SELECT s.CartID, s.SurveyQuestionID, q.SurveyQuestionNumber, s.SurveyQuestionDataID, s.SurveyQuestionDataOther
    FROM CartSurvey s JOIN SurveyQuestion q ON q.SurveyQuestionID = s.SurveyQuestionID
    WHERE s.CartID = CartID ORDER BY q.SurveyQuestionNumber;
END //

DELIMITER ;
