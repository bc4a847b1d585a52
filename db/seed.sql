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
