-- Columns named otherwise than the model's properties, for the column mappings.
ALTER TABLE Warehouses RENAME COLUMN Location TO Site;
ALTER TABLE OrderHeaders RENAME COLUMN OrderID TO OrderNo;
