CREATE TABLE carclub ([Car Make] TEXT, [Model] TEXT, [Age] TEXT, [Engine Size] TEXT, [Layout] TEXT, [Origin] TEXT, [BHP] TEXT, [Description] LONGTEXT, [Image] TEXT)
