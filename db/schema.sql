-- Tables of the stock count import page, with sample rows. Safe to load again.
CREATE TABLE IF NOT EXISTS unit (
    UnitID INT NOT NULL PRIMARY KEY,
    UnitName VARCHAR(50) NOT NULL
);

CREATE TABLE IF NOT EXISTS material (
    MaterialID INT NOT NULL PRIMARY KEY,
    MaterialCode VARCHAR(50) NOT NULL UNIQUE,
    MaterialName VARCHAR(200) NOT NULL,
    UnitID INT NOT NULL,
    FOREIGN KEY (UnitID) REFERENCES unit (UnitID)
);

CREATE TABLE IF NOT EXISTS document (
    DocumentID INT NOT NULL,
    ShopID INT NOT NULL,
    DocumentTypeID INT NOT NULL,
    PRIMARY KEY (DocumentID, ShopID)
);

CREATE TABLE IF NOT EXISTS docdetail (
    DocDetailID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
    DocumentID INT NOT NULL,
    ShopID INT NOT NULL,
    MaterialID INT NOT NULL,
    UnitID INT NOT NULL,
    Amount DECIMAL(18, 4) NOT NULL,
    FOREIGN KEY (DocumentID, ShopID) REFERENCES document (DocumentID, ShopID),
    FOREIGN KEY (MaterialID) REFERENCES material (MaterialID)
);

INSERT IGNORE INTO unit (UnitID, UnitName) VALUES (1, 'kg'), (2, 'pcs'), (3, 'bottle');

INSERT IGNORE INTO material (MaterialID, MaterialCode, MaterialName, UnitID) VALUES
    (1, 'M001', 'Jasmine rice', 1),
    (2, 'M002', 'Chicken egg', 2),
    (3, 'M003', 'Fish sauce', 3);

-- The sample stock count document.
INSERT IGNORE INTO document (DocumentID, ShopID, DocumentTypeID) VALUES (1, 1, 1);
