-- The site's tables; run on every start, so each is created only where absent.
CREATE TABLE IF NOT EXISTS Dialysis_Visit (
    Dv_Slno SERIAL PRIMARY KEY,
    Pt_No VARCHAR(30) NOT NULL,
    Dvd_Date DATE
);

CREATE TABLE IF NOT EXISTS Hospital (
    Hosp_Code VARCHAR(20) PRIMARY KEY,
    Hosp_Name VARCHAR(200) NOT NULL
);
