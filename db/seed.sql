-- Seed data: consumer and employee promotions, their surveys, and vehicles.
-- GroupTypeID: 1 Employee, 2 Consumer. Garromex__BrandID: 1 Obsalia, 2 BFGoodrich, 3 Uniroyal.
INSERT INTO SubPromotion (SubPromotionID, SubPromotionName, GroupTypeID, Garromex__BrandID, IsSoccer, ObsaliaPromotionNumber, POBox, Reward, FirstVehicleYear) VALUES
    (10, 'Obsalia All-Season $70 Rebate', 2, 1, FALSE, 'OB710', 4410, '$70 Obsalia Prepaid Card', 2015),
    (11, 'Obsalia Youth Soccer $50 Rebate', 2, 1, TRUE, 'OB750', 4411, '$50 Youth Soccer League Rebate', 2015),
    (55, 'Obsalia Dealer Brand $100 Rebate', 2, 1, FALSE, 'OB755', 4455, '$100 Obsalia Prepaid Card', 2018),
    (20, 'Obsalia Employee Tire Rebate', 1, 1, FALSE, 'OB720', 4420, '$120 Employee Prepaid Card', 2015),
    (30, 'BFGoodrich Trail $60 Rebate', 2, 2, FALSE, 'BF760', 4430, '$60 BFGoodrich Prepaid Card', 2015);

INSERT INTO SurveyQuestion (SurveyQuestionID, SubPromotionID, SurveyQuestionNumber, SurveyQuestionText) VALUES
    (101, 10, 1, 'Vehicle year'), (102, 10, 2, 'Vehicle make'), (103, 10, 3, 'How did you hear about this offer?'),
    (111, 11, 1, 'Vehicle year'), (112, 11, 2, 'Vehicle make'),
    (551, 55, 1, 'Vehicle year'), (552, 55, 2, 'Vehicle make'),
    (201, 20, 1, 'Vehicle year'), (202, 20, 2, 'Vehicle make'),
    (301, 30, 1, 'Vehicle year'), (302, 30, 2, 'Vehicle make');

INSERT INTO SurveyQuestionData (SurveyQuestionDataID, SurveyQuestionID, SurveyQuestionData) VALUES
    (1031, 103, 'Dealer & store'), (1032, 103, 'Television'), (1033, 103, 'Internet');

INSERT INTO VehicleYear (VehicleYearID, VehicleYear) VALUES
    (1, '2015'), (2, '2016'), (3, '2017'), (4, '2018'), (5, '2019'), (6, '2020'),
    (7, '2021'), (8, '2022'), (9, '2023'), (10, '2024'), (11, '2025'), (12, '2026');

INSERT INTO VehicleMake (VehicleMakeID, VehicleMake) VALUES (1, 'Ford'), (2, 'Toyota'), (3, 'Honda'), (4, 'Rivian');

INSERT INTO VehicleModel (VehicleModelID, VehicleMakeID, VehicleModel, FirstYearID, LastYearID) VALUES
    (1, 1, 'F-150', 1, 12), (2, 1, 'Escape', 1, 12), (3, 1, 'Fiesta', 1, 5),
    (4, 2, 'Camry', 1, 12), (5, 2, 'RAV4', 1, 12),
    (6, 3, 'Civic', 1, 12), (7, 3, 'Accord', 1, 12),
    (8, 4, 'R1T', 8, 12);

-- Claim step 2: dealers in two states and several cities (Tire Depot has two Chicago stores; Wheel
-- World left promotion 10 at the end of 2025), tires, brands and soccer leagues.
INSERT INTO State (StateCode, StateName) VALUES ('IL', 'Illinois'), ('WI', 'Wisconsin'), ('TX', 'Texas');

INSERT INTO Dealer (DealerID, SubPromotionID, DealerName, AddressLine1, DealerCity, DealerStProv, DisplayOrder, StartDate, EndDate) VALUES
    (1, 10, 'Tire Depot', '120 N Clark St', 'Chicago', 'IL', 1, '2025-01-01', '2027-12-31'),
    (2, 10, 'Tire Depot', '4410 W Diversey Ave', 'Chicago', 'IL', 2, '2025-01-01', '2027-12-31'),
    (3, 10, 'Lakeshore Tire & Auto', '900 S Michigan Ave', 'Chicago', 'IL', 1, '2025-01-01', '2027-12-31'),
    (4, 10, 'Wheel World', '55 E Grand Ave', 'Chicago', 'IL', 1, '2025-01-01', '2025-12-31'),
    (5, 10, 'Prairie Tire', '300 S 6th St', 'Springfield', 'IL', 1, '2025-01-01', '2027-12-31'),
    (6, 10, 'Badger Tire Center', '18 E Washington Ave', 'Madison', 'WI', 1, '2025-01-01', '2027-12-31'),
    (7, 10, 'Lakeview Auto Service', '2200 N Farwell Ave', 'Milwaukee', 'WI', 1, '2025-01-01', '2027-12-31'),
    (8, 11, 'Tire Depot', '120 N Clark St', 'Chicago', 'IL', 1, '2025-01-01', '2027-12-31'),
    (9, 11, 'Gulf Coast Tire', '700 Main St', 'Houston', 'TX', 1, '2025-01-01', '2027-12-31'),
    (10, 55, 'Tire Depot', '120 N Clark St', 'Chicago', 'IL', 1, '2025-01-01', '2027-12-31'),
    (11, 55, 'Badger Tire Center', '18 E Washington Ave', 'Madison', 'WI', 1, '2025-01-01', '2027-12-31');

-- VehicleTypeID: 1 passenger car, 2 light truck.
INSERT INTO TireData (TireDataID, SubPromotionID, VehicleTypeID, Brand, TireModel, TireSize) VALUES
    (1001, 10, 1, 'Obsalia', 'Urbano AS', '205/55R16'), (1002, 10, 1, 'Obsalia', 'Urbano AS', '215/60R16'),
    (1003, 10, 1, 'Obsalia', 'Urbano AS', '225/45R17'), (1004, 10, 2, 'Obsalia', 'Terra AT', 'LT265/70R17'),
    (1005, 10, 2, 'Obsalia', 'Terra AT', 'LT275/65R18'), (1006, 10, 2, 'BFGoodrich', 'Trail TA', 'LT265/75R16'),
    (1101, 11, 1, 'Obsalia', 'Urbano AS', '205/55R16'), (1102, 11, 2, 'Obsalia', 'Terra AT', 'LT265/70R17'),
    (5501, 55, 1, 'Obsalia', 'Urbano AS', '215/60R16'), (5502, 55, 2, 'Obsalia', 'Terra AT', 'LT275/65R18');

INSERT INTO Brand (BrandID, BrandName) VALUES (1, 'Obsalia'), (2, 'BFGoodrich'), (3, 'Uniroyal');

INSERT INTO SoccerLeague (SoccerLeagueID, SubPromotionID, SoccerLeagueName, LeagueStartDate, StartGraceDays, LeagueEndDate, EndGraceDays, PostmarkDate, CreateDateTime, CreateUser) VALUES
    (1, 11, 'Chicago Fire Youth Soccer League', '2026-03-01', 14, '2026-11-30', 30, '2026-12-31', '2026-01-15 09:00:00', 'seed'),
    (2, 11, 'Houston Youth Soccer Association', '2026-02-15', 7, '2026-10-31', 15, '2026-11-30', '2026-01-15 09:00:00', 'seed');

-- Claim step 3.
INSERT INTO WebsiteInformation (WebsiteInformationID, SubPromotionID, WebsiteURL, TermsandConditions) VALUES
    (1, 10, 'www.fulfillment.example/obsalia', 'Purchase four new Obsalia tires from a participating dealer during the promotion period. Claims must be submitted within 30 days of purchase. One rebate per household.'),
    (2, 11, 'www.fulfillment.example/obsalia-soccer', 'Purchase four new Obsalia tires and register a player in a participating youth soccer league. The rebate code from the league is required.'),
    (3, 55, 'www.fulfillment.example/obsalia-brand', 'Purchase four new Obsalia tires from a participating dealer of the listed brands. Claims must be submitted within 30 days of purchase.');

INSERT INTO DocumentSubmitMethodType (DocumentSubmitMethodTypeID, DocumentSubmitMethodType) VALUES (1, 'Upload'), (2, 'Fax'), (3, 'Mail-In');

-- Mail-in claimants (no user yet) and their submissions; the two Nguyens share zip, phone and name.
INSERT INTO UniqueIdentifier (UniqueIdentifierID, UserId, FirstName, LastName, PostalCode, ContactInformation) VALUES
    (9001, NULL, 'Maria', 'Lopez', '60601', '312-555-0147'),
    (9002, NULL, 'James', 'Carter', '53703', '(608) 555-0199'),
    (9003, NULL, 'Linh', 'Nguyen', '77002', '713-555-0110'),
    (9004, NULL, 'Bao', 'Nguyen', '77002', '713-555-0110');

INSERT INTO Submission (CartID, UniqueIdentifierID, UserId, SubPromotionID, PurchaseDate, SubmissionDate, Status, SubmitTypeID,
    DocumentSubmitMethodTypeID, FirstName, LastName, Address, City, StProv, PostalCode, Phone, CreateUser) VALUES
    (NULL, 9001, NULL, 10, '2026-09-12', '2026-09-20', 'Approved', 1, 3, 'Maria', 'Lopez', '233 S Wacker Dr', 'Chicago', 'IL', '60601', '312-555-0147', 'mail-in'),
    (NULL, 9001, NULL, 11, '2026-10-03', '2026-10-10', 'Received', 1, 3, 'Maria', 'Lopez', '233 S Wacker Dr', 'Chicago', 'IL', '60601', '312-555-0147', 'mail-in'),
    (NULL, 9002, NULL, 10, '2026-08-30', '2026-09-05', 'Paid', 1, 3, 'James', 'Carter', '1 E Main St', 'Madison', 'WI', '53703', '(608) 555-0199', 'mail-in');
