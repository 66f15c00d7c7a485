-- Tables of the energy-area plug-in (SQL Server): the categories and the shares of rooms and
-- air spaces assigned to them, one row per id and category.
CREATE TABLE t_em_energieflaechen_bereiche (
    autoid int IDENTITY(1,1) PRIMARY KEY,
    Bereich nvarchar(255) NOT NULL
);

CREATE TABLE t_em_energieflaechen (
    rkv_id nvarchar(50) NOT NULL,
    bereichsid int NOT NULL,
    [percent] float NULL,
    temperatur nvarchar(50) NULL,
    anmerkung nvarchar(255) NULL,
    chuid int NULL,
    chdat datetime NULL,
    PRIMARY KEY (rkv_id, bereichsid)
);
