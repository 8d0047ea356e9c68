-- Table hoviat of the member registration form. Form1 inserts without a column list, so the
-- columns follow the order of its values; each is sized by its box's MaxLength.
CREATE TABLE hoviat (
    name NVARCHAR(25),
    family NVARCHAR(25),
    codmaliy NVARCHAR(10),
    adres NVARCHAR(200),
    tel NVARCHAR(11),
    codosv NVARCHAR(4),
    dataosv NVARCHAR(10)
);
