CREATE TABLE IF NOT EXISTS med_category (mct_code varchar(20) PRIMARY KEY, mct_desc varchar(200) NOT NULL);
CREATE TABLE IF NOT EXISTS generic (cmc_code varchar(20) PRIMARY KEY, cmc_desc varchar(200) NOT NULL);
