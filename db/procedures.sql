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
-- question's answers in SurveyQuestionDataInfo; no row for an unknown promotion.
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
        '</SurveyQuestionInfo></SurveyInformation>') AS XMLResult
    FROM SubPromotion sp WHERE sp.SubPromotionID = SubPromotionID;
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

-- Claim step 2 --------------------------------------------------------------------------------

CREATE PROCEDURE Garromex__Web_GarromexDealer_GetStateBySubPromotionID(IN SubPromotionID SMALLINT)
BEGIN
    SELECT DISTINCT d.DealerStProv, s.StateName AS StateInfo
    FROM Dealer d JOIN State s ON s.StateCode = d.DealerStProv
    WHERE d.SubPromotionID = SubPromotionID ORDER BY s.StateName;
END //

CREATE PROCEDURE Garromex__Web_GarromexDealer_GetCityByData(IN SubPromotionID SMALLINT, IN DealerState CHAR(2))
BEGIN
    SELECT DISTINCT d.DealerCity FROM Dealer d
    WHERE d.SubPromotionID = SubPromotionID AND d.DealerStProv = DealerState ORDER BY d.DealerCity;
END //

-- The promotion's dealers in the state and city that take part on the purchase date.
CREATE PROCEDURE Garromex__Web_Garromex__Dealer_GetDealerNameByData(IN SubPromotionID SMALLINT, IN PurchaseDate DATE, IN DealerState CHAR(2), IN DealerCity VARCHAR(50))
BEGIN
    SELECT d.DealerID AS Garromex__DealerID, d.DealerName AS Garromex__DealerName, d.AddressLine1 AS Garromex__AddressLine1, d.DisplayOrder
    FROM Dealer d
    WHERE d.SubPromotionID = SubPromotionID AND d.DealerStProv = DealerState AND d.DealerCity = DealerCity
      AND PurchaseDate BETWEEN d.StartDate AND d.EndDate
    ORDER BY d.DealerName, d.DisplayOrder;
END //

CREATE PROCEDURE Garromex__Web_Garromex__TireData_GetModelListBySubPromotionID(IN SubPromotionID SMALLINT)
BEGIN
    SELECT DISTINCT t.TireModel FROM TireData t WHERE t.SubPromotionID = SubPromotionID ORDER BY t.TireModel;
END //

CREATE PROCEDURE Garromex__Web_Garromex__TireData_GetModelListByTypeBrand(IN SubPromotionID INT, IN VehicleTypeID TINYINT UNSIGNED, IN Brand VARCHAR(50))
BEGIN
    SELECT DISTINCT t.TireModel FROM TireData t
    WHERE t.SubPromotionID = SubPromotionID AND t.VehicleTypeID = VehicleTypeID AND t.Brand = Brand ORDER BY t.TireModel;
END //

CREATE PROCEDURE Garromex__Web_Garromex__TireData_GetSizeListByData(IN SubPromotionID SMALLINT, IN TireModel VARCHAR(50))
BEGIN
    SELECT t.TireDataID AS Garromex__TireDataID, t.TireSize FROM TireData t
    WHERE t.SubPromotionID = SubPromotionID AND t.TireModel = TireModel ORDER BY t.TireSize;
END //

CREATE PROCEDURE Garromex__Web_Garromex__BrandGetItems()
BEGIN
    SELECT b.BrandID AS Garromex__BrandID, b.BrandName AS Garromex__Brand FROM Brand b ORDER BY b.BrandID;
END //

CREATE PROCEDURE Garromex__Web_Garromex__SoccerLeagueGetitemsbySubPromotionID(IN SubPromotionID SMALLINT)
BEGIN
    SELECT l.SoccerLeagueID AS Garromex__SoccerLeagueID, l.SoccerLeagueName FROM SoccerLeague l
    WHERE l.SubPromotionID = SubPromotionID ORDER BY l.SoccerLeagueName;
END //

CREATE PROCEDURE Garromex__Web_Cart_Alternate_Page2_Update(IN CartID INT, IN DealerState CHAR(2), IN DealerCity VARCHAR(100),
    IN DealerName VARCHAR(100), IN Garromex__DealerID INT, IN DealerNameOther VARCHAR(100), IN InvoiceNumber VARCHAR(50),
    IN PurchaseDate DATE, IN Garromex__TireDataID INT, IN TireModelOther VARCHAR(50), IN TireSizeOther VARCHAR(50),
    IN Garromex__VehicleYearID TINYINT UNSIGNED, IN Garromex__VehicleMakeID SMALLINT, IN Garromex__VehicleModelID SMALLINT,
    IN Garromex__BrandID TINYINT UNSIGNED, IN Garromex__SoccerleagueID INT, IN SoccerRebateCode VARCHAR(20))
BEGIN
    DECLARE v_cart INT DEFAULT CartID;
    UPDATE Cart c SET c.DealerState = IFNULL(DealerState, ''), c.DealerCity = IFNULL(DealerCity, ''),
        c.DealerName = IFNULL(DealerName, ''), c.DealerID = IFNULL(Garromex__DealerID, 0),
        c.DealerNameOther = IFNULL(DealerNameOther, ''), c.InvoiceNumber = IFNULL(InvoiceNumber, ''),
        c.PurchaseDate = PurchaseDate, c.TireDataID = IFNULL(Garromex__TireDataID, 0),
        c.TireModelOther = IFNULL(TireModelOther, ''), c.TireSizeOther = IFNULL(TireSizeOther, ''),
        c.VehicleYearID = IFNULL(Garromex__VehicleYearID, 0), c.VehicleMakeID = IFNULL(Garromex__VehicleMakeID, 0),
        c.VehicleModelID = IFNULL(Garromex__VehicleModelID, 0), c.BrandID = IFNULL(Garromex__BrandID, 0),
        c.SoccerLeagueID = IFNULL(Garromex__SoccerleagueID, 0), c.SoccerRebateCode = IFNULL(SoccerRebateCode, '')
    WHERE c.CartID = v_cart;
    SELECT v_cart AS CartID;
END //

-- A row for any cart, with empty values (and 1900-01-01) before step 2 is saved.
CREATE PROCEDURE Garromex__Web_Cart_Alternate_Page2_GetInformation(IN CartID INT)
BEGIN
    SELECT c.CartID, c.DealerState, c.DealerCity, c.DealerName, c.DealerID, c.DealerNameOther, c.InvoiceNumber,
        DATE_FORMAT(IFNULL(c.PurchaseDate, '1900-01-01'), '%Y-%m-%d') AS PurchaseDate,
        IFNULL(t.TireModel, '') AS Garromex__TireDataModel, c.TireDataID AS Garromex__TireDataID,
        c.TireModelOther, c.TireSizeOther, c.VehicleYearID AS Garromex__VehicleYearID, c.VehicleMakeID AS Garromex__VehicleMakeID,
        c.VehicleModelID AS Garromex__VehicleModelID, c.BrandID AS Garromex__BrandID, c.SoccerLeagueID AS Garromex__SoccerLeagueID,
        c.SoccerRebateCode
    FROM Cart c LEFT JOIN TireData t ON t.TireDataID = c.TireDataID
    WHERE c.CartID = CartID;
END //

-- Claim step 3 --------------------------------------------------------------------------------

CREATE PROCEDURE Garromex__Web_WebsiteInformationGetItemBySubPromotionID(IN SubPromotionID INT)
BEGIN
    SELECT w.WebsiteInformationID, w.WebsiteURL, w.TermsandConditions FROM WebsiteInformation w
    WHERE w.SubPromotionID = SubPromotionID;
END //

CREATE PROCEDURE Garromex__Web_Cart_Alternate_Page3_Update(IN CartID INT, IN Garromex__DocumentSubmitMethodTypeID TINYINT UNSIGNED,
    IN SupportDocument1 VARCHAR(200), IN SupportDocument2 VARCHAR(200), IN SupportDocument3 VARCHAR(200), IN CreateUser VARCHAR(200))
BEGIN
    DECLARE v_cart INT DEFAULT CartID;
    UPDATE Cart c SET c.DocumentSubmitMethodTypeID = IFNULL(Garromex__DocumentSubmitMethodTypeID, 0),
        c.SupportDocument1 = IFNULL(SupportDocument1, ''), c.SupportDocument2 = IFNULL(SupportDocument2, ''),
        c.SupportDocument3 = IFNULL(SupportDocument3, '')
    WHERE c.CartID = v_cart;
    SELECT v_cart AS CartID;
END //

CREATE PROCEDURE Garromex__Web_Cart_Alternate_Page3_GetInformation(IN CartID INT)
BEGIN
    SELECT c.CartID, c.DocumentSubmitMethodTypeID AS Garromex__DocumentSubmitMethodTypeID,
        c.SupportDocument1, c.SupportDocument2, c.SupportDocument3
    FROM Cart c WHERE c.CartID = CartID;
END //

CREATE PROCEDURE Garromex__Web_SoccerLeagueDetails(IN SoccerLeagueID INT)
BEGIN
    DECLARE v_league INT;
    DECLARE v_start_grace INT;
    DECLARE v_end_grace INT;
    SELECT l.SoccerLeagueID, l.StartGraceDays, l.EndGraceDays INTO v_league, v_start_grace, v_end_grace
    FROM SoccerLeague l WHERE l.SoccerLeagueID = SoccerLeagueID;
    SELECT v_league AS SoccerLeagueID, l.SoccerLeagueName AS SoccerLeague, l.LeagueStartDate, v_start_grace AS StartGraceDays,
        l.LeagueEndDate, v_end_grace AS EndGraceDays, l.CreateDateTime, l.CreateUser, l.PostmarkDate
    FROM SoccerLeague l WHERE l.SoccerLeagueID = SoccerLeagueID;
END //

-- Submission: the cart becomes a submission with the consumer's stored profile, and the receipt
-- row comes back.
CREATE PROCEDURE Garromex__Web_SubmitConsumerClaim(IN CartID INT, IN UserId VARCHAR(40), IN SubmissionID INT, IN CreateUser VARCHAR(200),
    IN SubmitTypeID TINYINT UNSIGNED, IN OverrideAddress BOOLEAN, IN Garromex__BrandID TINYINT UNSIGNED,
    IN Garromex__SoccerLeagueID SMALLINT, IN SoccerRebateCode VARCHAR(20))
BEGIN
    DECLARE v_submission INT DEFAULT IFNULL(SubmissionID, 0);
    IF v_submission = 0 THEN
        INSERT INTO Submission (CartID, UniqueIdentifierID, UserId, SubPromotionID, PurchaseDate, SubmissionDate, Status,
            SubmitTypeID, OverrideAddress, BrandID, SoccerLeagueID, SoccerRebateCode, DocumentSubmitMethodTypeID,
            FirstName, LastName, Address, City, StProv, PostalCode, Phone, Email, CreateUser)
        SELECT c.CartID, c.UniqueIdentifierID, UserId, c.SubPromotionID, IFNULL(c.PurchaseDate, CURDATE()), CURDATE(), 'Received',
            SubmitTypeID, IFNULL(OverrideAddress, FALSE), IFNULL(Garromex__BrandID, 0), IFNULL(Garromex__SoccerLeagueID, 0),
            IFNULL(SoccerRebateCode, ''), c.DocumentSubmitMethodTypeID,
            IFNULL(MAX(CASE WHEN p.PropertyName = 'FirstName' THEN p.PropertyValue END), ''),
            IFNULL(MAX(CASE WHEN p.PropertyName = 'LastName' THEN p.PropertyValue END), ''),
            TRIM(CONCAT(IFNULL(MAX(CASE WHEN p.PropertyName = 'Address' THEN p.PropertyValue END), ''), ' ',
                        IFNULL(MAX(CASE WHEN p.PropertyName = 'AptSuite' THEN p.PropertyValue END), ''))),
            IFNULL(MAX(CASE WHEN p.PropertyName = 'City' THEN p.PropertyValue END), ''),
            IFNULL(MAX(CASE WHEN p.PropertyName = 'State' THEN p.PropertyValue END), ''),
            IFNULL(MAX(CASE WHEN p.PropertyName = 'Zip' THEN p.PropertyValue END), ''),
            IFNULL(MAX(CASE WHEN p.PropertyName = 'Phone' THEN p.PropertyValue END), ''),
            IFNULL(MAX(CASE WHEN p.PropertyName = 'Email' THEN p.PropertyValue END), ''),
            IFNULL(CreateUser, '')
        FROM Cart c LEFT JOIN Profile p ON p.UserId = UserId
        WHERE c.CartID = CartID
        GROUP BY c.CartID;
        SET v_submission = LAST_INSERT_ID();
        UPDATE Cart c SET c.SubmissionID = v_submission WHERE c.CartID = CartID;
    END IF;
    SELECT v_submission AS SubmissionID, s.FirstName, s.LastName AS EmployeeName, s.Address, s.City, s.StProv, s.PostalCode,
        s.Phone, s.Email, IFNULL(y.VehicleYear, '') AS VehicleYear, IFNULL(k.VehicleMake, '') AS VehicleMake,
        IFNULL(m.VehicleModel, '') AS VehicleModel, IFNULL(t.TireModel, NULLIF(c.TireModelOther, '')) AS TireModel,
        IFNULL(t.TireSize, NULLIF(c.TireSizeOther, '')) AS TireSize,
        IFNULL(dm.DocumentSubmitMethodType, '') AS Garromex__DocumentSubmitMethodType,
        sp.ObsaliaPromotionNumber, sp.POBox, l.SoccerLeagueName, s.SoccerRebateCode
    FROM Submission s
    JOIN SubPromotion sp ON sp.SubPromotionID = s.SubPromotionID
    LEFT JOIN Cart c ON c.CartID = s.CartID
    LEFT JOIN VehicleYear y ON y.VehicleYearID = c.VehicleYearID
    LEFT JOIN VehicleMake k ON k.VehicleMakeID = c.VehicleMakeID
    LEFT JOIN VehicleModel m ON m.VehicleModelID = c.VehicleModelID
    LEFT JOIN TireData t ON t.TireDataID = c.TireDataID
    LEFT JOIN DocumentSubmitMethodType dm ON dm.DocumentSubmitMethodTypeID = s.DocumentSubmitMethodTypeID
    LEFT JOIN SoccerLeague l ON l.SoccerLeagueID = s.SoccerLeagueID
    WHERE s.SubmissionID = v_submission;
END //

-- Dashboard -----------------------------------------------------------------------------------

-- The user's submissions (Indicator 1, ItemID the submission) and unfinished carts (Indicator 0,
-- ItemID the cart, dated the day it was started).
CREATE PROCEDURE Garromex__Web_ConsumerRebatesGetByIDs(IN UniqueIdentifierID INT, IN UserId VARCHAR(40))
BEGIN
    SELECT 1 AS Indicator, s.SubmissionID AS ItemID, LEFT(sp.SubPromotionName, 50) AS PromotionName, sp.Reward,
        s.PurchaseDate, s.SubmissionID, s.SubmissionDate, s.Status, s.BrandID AS Garromex__BrandID,
        s.DocumentSubmitMethodTypeID AS Garromex__DocumentSubmitMethodType
    FROM Submission s JOIN SubPromotion sp ON sp.SubPromotionID = s.SubPromotionID
    WHERE s.UniqueIdentifierID = UniqueIdentifierID OR s.UserId = UserId
    UNION ALL
    SELECT 0, c.CartID, LEFT(IFNULL(sp.SubPromotionName, ''), 50), IFNULL(sp.Reward, ''),
        IFNULL(c.PurchaseDate, DATE(c.CreateDateTime)), 0, DATE(c.CreateDateTime), 'Not submitted', c.BrandID, c.DocumentSubmitMethodTypeID
    FROM Cart c LEFT JOIN SubPromotion sp ON sp.SubPromotionID = c.SubPromotionID
    WHERE c.SubmissionID IS NULL AND (c.UniqueIdentifierID = UniqueIdentifierID OR c.UserId = UserId)
    ORDER BY 1 DESC, 2 DESC;
END //

-- Deletes an unfinished cart and its survey answers.
CREATE PROCEDURE Garromex__Web_ConsumerCartDeletebyID(IN CartID INT)
BEGIN
    DECLARE v_cart INT DEFAULT CartID;
    DELETE s FROM CartSurvey s JOIN Cart c ON c.CartID = s.CartID WHERE c.CartID = v_cart AND c.SubmissionID IS NULL;
    DELETE c FROM Cart c WHERE c.CartID = v_cart AND c.SubmissionID IS NULL;
    SELECT v_cart AS CartID;
END //

-- Mail-in -------------------------------------------------------------------------------------

-- The identifier of the one mail-in claimant (no user yet) with the zip, phone (digits compared)
-- and last name; 0 when none or several match.
CREATE PROCEDURE Garromex__Web_GetUniqueIndentifierCount(IN PostalCode VARCHAR(10), IN ContactInformation VARCHAR(50), IN LastName VARCHAR(50))
BEGIN
    DECLARE v_found INT DEFAULT 0;
    DECLARE v_count INT;
    SELECT COUNT(*), MIN(u.UniqueIdentifierID) INTO v_count, v_found FROM UniqueIdentifier u
    WHERE u.UserId IS NULL AND u.PostalCode = PostalCode AND u.LastName = LastName
      AND REGEXP_REPLACE(u.ContactInformation, '[^0-9]', '') = REGEXP_REPLACE(ContactInformation, '[^0-9]', '');
    IF v_count <> 1 THEN SET v_found = 0; END IF;
    SELECT v_found AS UniqueIdentifierID;
END //

-- The mail-in claimant's submissions become the user's.
CREATE PROCEDURE Garromex__Web_LinkUserIdtoSubmission(IN UniqueIdentifierID INT, IN UserId VARCHAR(40))
BEGIN
    DECLARE v_identifier INT DEFAULT UniqueIdentifierID;
    UPDATE Submission s SET s.UserId = UserId WHERE s.UniqueIdentifierID = v_identifier AND s.UserId IS NULL;
    SELECT v_identifier AS UniqueIdentifierID;
END //

-- Banner --------------------------------------------------------------------------------------

CREATE PROCEDURE Garromex__Web_BannerTracking(IN TrackingTypeID SMALLINT, IN UserID VARCHAR(40), IN URL VARCHAR(1000),
    IN ImageName VARCHAR(100), IN Impression TINYINT UNSIGNED, IN Clicked TINYINT UNSIGNED, OUT Success BOOLEAN)
BEGIN
    INSERT INTO BannerTracking (TrackingTypeID, UserID, URL, ImageName, Impression, Clicked)
    VALUES (TrackingTypeID, UserID, URL, ImageName, IFNULL(Impression, 0), IFNULL(Clicked, 0));
    SET Success = ROW_COUNT() = 1;
    SELECT Success AS ``;
END //

DELIMITER ;
