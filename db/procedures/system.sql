-- System procedures.
DELIMITER $$

-- The program's connection check (CSPSMain.TestConnection): the connection is good when a row comes back.
CREATE OR REPLACE PROCEDURE usp_TestConnection()
BEGIN
    SELECT DATABASE() AS DatabaseName, NOW() AS ServerTime;
END$$

DELIMITER ;
