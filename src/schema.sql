CREATE OR REPLACE TABLE hd_notification (AccountId INT, Message VARCHAR(500), CreatedOn DATETIME);
CREATE OR REPLACE TABLE hd_trade_event (AccountId INT, EventDate DATE, Title VARCHAR(200));

CREATE OR REPLACE PROCEDURE pr_hd_lc_GetNotifications(AccountId INT)
    SELECT Message, CreatedOn FROM hd_notification n WHERE n.AccountId = AccountId ORDER BY CreatedOn DESC;

CREATE OR REPLACE PROCEDURE pr_hd_lc_GetTradeCalender(p_AccountId INT, p_year INT, p_month INT)
    SELECT EventDate, Title FROM hd_trade_event WHERE AccountId = p_AccountId
    AND YEAR(EventDate) = p_year AND MONTH(EventDate) = p_month ORDER BY EventDate;
