-- The settings table that DTCalc reads and writes: one row for each calculation type 0 to 15.
CREATE TABLE Calculations (
    CalcType smallint NOT NULL,
    Settings nvarchar(255) NULL,
    IsEnabled bit NULL,
    Control nvarchar(255) NULL,
    Units nchar(16) NULL
);
