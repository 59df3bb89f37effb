-- SQL_InitTmtSchd: the default weekday rows of the time-attendance schedule
INSERT INTO TTmAttSchd(tmattschdDefDOW,tmattschdWorkDay,tmattschdTimeIn,tmattschdTimeOut,tmattschdDate,bchid) VALUES
(1,1,'1900-01-01 09:00','1900-01-01 18:00',NULL,0),(2,1,'1900-01-01 09:00','1900-01-01 18:00',NULL,0),(3,1,'1900-01-01 09:00','1900-01-01 18:00',NULL,0),(4,1,'1900-01-01 09:00','1900-01-01 18:00',NULL,0),
(5,1,'1900-01-01 09:00','1900-01-01 18:00',NULL,0),(6,1,'1900-01-01 09:00','1900-01-01 18:00',NULL,0),(7,1,'1900-01-01 09:00','1900-01-01 18:00',NULL,0)
