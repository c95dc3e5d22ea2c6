-- Template of the quotes database (qqdata.proto, copied to qqdata.mdb by the program's setup).
-- Jet SQL, run through the Jet stand-in (stubs/Jet) by stubs/Jet/MakeDb at build time; one
-- statement a line group, each ending with ";". The tables are at schema version 5.00, from
-- which AccessQuoteDatabaseUpdater takes the database to the current version (it adds the later
-- tables, columns, keys and indexes). The columns are those that CDBDriver and the updaters read
-- and write.
CREATE TABLE VersionInfo (ID COUNTER, DBVersion TEXT(16));
INSERT INTO VersionInfo (DBVersion) VALUES ('5.00');
CREATE TABLE NextQuote (NextQuote LONG NOT NULL);
CREATE TABLE Salesman (ItemID COUNTER, Salesman TEXT(20));
CREATE TABLE Country (Country TEXT(48) NOT NULL, a2 TEXT(2), a3 TEXT(3), [Number] LONG, StateProvName TEXT(20), ZipPCName TEXT(20));
INSERT INTO Country (Country, a2, a3, [Number], StateProvName, ZipPCName) VALUES ('UNITED STATES', 'US', 'USA', 840, 'State', 'Zip Code');
INSERT INTO Country (Country, a2, a3, [Number], StateProvName, ZipPCName) VALUES ('CANADA', 'CA', 'CAN', 124, 'Province', 'Postal Code');
CREATE TABLE State (Code TEXT(2) NOT NULL, Name TEXT(40), Country TEXT(48) NOT NULL);
INSERT INTO State (Code, Name, Country) VALUES ('AL', 'ALABAMA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('AK', 'ALASKA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('AZ', 'ARIZONA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('AR', 'ARKANSAS', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('CA', 'CALIFORNIA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('CO', 'COLORADO', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('CT', 'CONNECTICUT', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('DE', 'DELAWARE', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('DC', 'DISTRICT OF COLUMBIA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('FL', 'FLORIDA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('GA', 'GEORGIA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('HI', 'HAWAII', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('ID', 'IDAHO', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('IL', 'ILLINOIS', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('IN', 'INDIANA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('IA', 'IOWA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('KS', 'KANSAS', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('KY', 'KENTUCKY', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('LA', 'LOUISIANA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('ME', 'MAINE', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('MD', 'MARYLAND', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('MA', 'MASSACHUSETTS', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('MI', 'MICHIGAN', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('MN', 'MINNESOTA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('MS', 'MISSISSIPPI', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('MO', 'MISSOURI', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('MT', 'MONTANA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('NE', 'NEBRASKA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('NV', 'NEVADA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('NH', 'NEW HAMPSHIRE', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('NJ', 'NEW JERSEY', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('NM', 'NEW MEXICO', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('NY', 'NEW YORK', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('NC', 'NORTH CAROLINA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('ND', 'NORTH DAKOTA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('OH', 'OHIO', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('OK', 'OKLAHOMA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('OR', 'OREGON', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('PA', 'PENNSYLVANIA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('RI', 'RHODE ISLAND', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('SC', 'SOUTH CAROLINA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('SD', 'SOUTH DAKOTA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('TN', 'TENNESSEE', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('TX', 'TEXAS', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('UT', 'UTAH', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('VT', 'VERMONT', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('VA', 'VIRGINIA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('WA', 'WASHINGTON', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('WV', 'WEST VIRGINIA', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('WI', 'WISCONSIN', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('WY', 'WYOMING', 'UNITED STATES');
INSERT INTO State (Code, Name, Country) VALUES ('AB', 'ALBERTA', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('BC', 'BRITISH COLUMBIA', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('MB', 'MANITOBA', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('NB', 'NEW BRUNSWICK', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('NF', 'NEWFOUNDLAND AND LABRADOR', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('NS', 'NOVA SCOTIA', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('NT', 'NORTHWEST TERRITORIES', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('NU', 'NUNAVUT', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('ON', 'ONTARIO', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('PE', 'PRINCE EDWARD ISLAND', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('QC', 'QUEBEC', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('SK', 'SASKATCHEWAN', 'CANADA');
INSERT INTO State (Code, Name, Country) VALUES ('YT', 'YUKON', 'CANADA');
CREATE TABLE ZipCode (ItemID COUNTER, Zip TEXT(10), City TEXT(40), State TEXT(2));
CREATE TABLE Customer (ItemID COUNTER, Name TEXT(40), Address TEXT(40), City TEXT(30), State TEXT(2),
  Zip TEXT(10), Country TEXT(40), Phone TEXT(14), Fax TEXT(14), Contact TEXT(40), EmailAddress TEXT(255),
  EndCustNo TEXT(10), SoldToID LONG, TaxRate1 SINGLE, TaxDescr1 TEXT(24), TaxRate2 SINGLE, TaxDescr2 TEXT(24));
CREATE TABLE CustomerDiscounts (ItemID LONG NOT NULL, Pricing_Grp TEXT(10) NOT NULL, Discount SINGLE, CatalogID GUID);
CREATE TABLE Quote (ItemID COUNTER, QuoteNumber TEXT(10), Status TEXT(1), QuoteDate DATETIME, ModifiedDate DATETIME,
  Salesman TEXT(20), InUseBy TEXT(20), CustomerPO TEXT(50), Project TEXT(50), Reference TEXT(50), Comments MEMO,
  NetTotal CURRENCY, ConstructionType LONG, TaxRate1 SINGLE, TaxRate2 SINGLE, TaxDescr1 TEXT(24), TaxDescr2 TEXT(24),
  ShipToName TEXT(40), ShipToAddress TEXT(40), ShipToCity TEXT(30), ShipToState TEXT(2), ShipToZip TEXT(10),
  ShipToCountry TEXT(48), ShipToContact TEXT(40), ShipToPhone TEXT(14),
  SoldToName TEXT(40), SoldToAddress TEXT(40), SoldToCity TEXT(30), SoldToState TEXT(2), SoldToZip TEXT(10),
  SoldToCountry TEXT(48), SoldToContact TEXT(40), SoldToPhone TEXT(14), SoldToFax TEXT(14), SoldToItemID LONG,
  CatalogID GUID, Entity TEXT(2), PriceVersion TEXT(20), SoldToPriceLevel TEXT(1), LastItemTemplateID LONG,
  EPCDBVersion SINGLE, CustomColourCharge CURRENCY, NetCustomColourCharge CURRENCY);
CREATE TABLE QuoteDiscounts (ItemID LONG NOT NULL, Pricing_Grp TEXT(10) NOT NULL, Discount SINGLE);
CREATE TABLE LineItem (ItemID COUNTER, QuoteItemID LONG, LineNumber LONG, MullLineNumber LONG, ParentLineNumber LONG,
  MullParentID LONG, Quantity LONG, ItemType TEXT(2), ItemNumber TEXT(20), Entity TEXT(5), EPCDBVersion SINGLE,
  Bookcode TEXT(24), GenericCode TEXT(50), Generic TEXT(255), Symbol TEXT(50), ShortDescription TEXT(255),
  LongDescription MEMO, Comments MEMO, AttrString TEXT(255), ResString MEMO, RoughOpening TEXT(255),
  BaseListPrice CURRENCY, BaseNetPrice CURRENCY, QtyListPrice CURRENCY, QtyNetPrice CURRENCY, CustomerNetPrice CURRENCY,
  TaxableItem YESNO, IsMull YESNO, IsAccessory YESNO, InUse TEXT(20), MullLocation TEXT(2), MullPattern TEXT(3),
  DrawingNumber TEXT(15), DrawingRequired YESNO, PictureDxf LONGBINARY, PictureWmf LONGBINARY, PictureX DOUBLE, PictureY DOUBLE,
  PrintSizeLabel TEXT(255), PrintSizeDescription1 TEXT(255), PrintSizeDescription2 TEXT(255),
  BLDimensionA TEXT(25), BLDimensionB TEXT(25), BLDimensionC TEXT(25), BLDimensionD TEXT(25), BLDimensionE TEXT(25),
  BLDimensionF TEXT(25), BLDimensionV TEXT(25), BLDrawFlag YESNO, BLDrawName TEXT(255), BLExtTrim TEXT(255), BLGlazing TEXT(255),
  BLHanding1 TEXT(255), BLHanding2 TEXT(255), BLHanding3 TEXT(255), BLHanding4 TEXT(255), BLHanding5 TEXT(255), BLHanding6 TEXT(255),
  BLLitesHighA TEXT(5), BLLitesHighB TEXT(5), BLLitesHighC TEXT(5), BLLitesHighD TEXT(5), BLLiteSpec TEXT(255),
  BLLitesWideA TEXT(5), BLLitesWideB TEXT(5), BLLitesWideC TEXT(5), BLLitesWideD TEXT(5), BLLiteType TEXT(255),
  BLMetaFile TEXT(255), BLModifyDim YESNO,
  BLQuoteNumber TEXT(255), BLQuoteRef TEXT(255), BLRoFlag YESNO, BLTotalLites TEXT(50), BLRadiusLites MEMO, BLRailArray TEXT(250),
  Detail01 TEXT(255), Detail02 TEXT(255), Detail03 TEXT(255), Detail04 TEXT(255), Detail05 TEXT(255),
  Detail06 TEXT(255), Detail07 TEXT(255), Detail08 TEXT(255), Detail09 TEXT(255), Detail10 TEXT(255),
  Detail11 TEXT(255), Detail12 TEXT(255), Detail13 TEXT(255), Detail14 TEXT(255), Detail15 TEXT(255));
CREATE TABLE LineItemDiscounts (ItemID LONG NOT NULL, Pricing_Grp TEXT(10) NOT NULL, Discount SINGLE);
