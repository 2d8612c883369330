-- Schema of the error database (tecerror.db3): one row per exception that ErrorDatabase.LogException records.
CREATE TABLE APPLICATION_ERRORS (
    User_ID TEXT,
    Error_Message TEXT,
    Error_Time DATETIME,
    Error_Source TEXT,
    Stack_Trace TEXT
);
