-- Stand-in for a product catalog's database (the maker's catalogs are not in the repo): one
-- product line of the stand-in catalog QQSICatalogNET, read by 016's DataManagerBase. Jet SQL,
-- made into QQSI.mdb by stubs/Jet/MakeDb at build time; one statement a line group, each ending
-- with ";". The tables and columns are those that DataManagerBase and 009 read; where the code
-- reads one column under two names (MIDEVIO... in its SQL, epc... in its readers) both are here.
CREATE TABLE LanguageIndex (culture_name TEXT(20), language_num LONG);
INSERT INTO LanguageIndex VALUES ('en-US', 1);
CREATE TABLE LanguageXref (lx_id LONG, language_num LONG, [value] TEXT(100));
INSERT INTO LanguageXref VALUES (1, 1, 'Windows');
INSERT INTO LanguageXref VALUES (2, 1, 'Doors');
INSERT INTO LanguageXref VALUES (3, 1, 'Accessories');
INSERT INTO LanguageXref VALUES (13, 1, 'Insect Screen');
INSERT INTO LanguageXref VALUES (10, 1, 'Casement Window');
INSERT INTO LanguageXref VALUES (11, 1, 'Double-Hung Window');
INSERT INTO LanguageXref VALUES (12, 1, 'Entry Door');
INSERT INTO LanguageXref VALUES (20, 1, 'Width');
INSERT INTO LanguageXref VALUES (21, 1, 'Height');
INSERT INTO LanguageXref VALUES (22, 1, 'Color');
INSERT INTO LanguageXref VALUES (23, 1, 'Glass');
INSERT INTO LanguageXref VALUES (24, 1, 'Handing');
INSERT INTO LanguageXref VALUES (25, 1, 'Grille Pattern');
INSERT INTO LanguageXref VALUES (26, 1, 'Size');
INSERT INTO LanguageXref VALUES (40, 1, 'White');
INSERT INTO LanguageXref VALUES (41, 1, 'Tan');
INSERT INTO LanguageXref VALUES (42, 1, 'Bronze');
INSERT INTO LanguageXref VALUES (43, 1, 'Clear Glass');
INSERT INTO LanguageXref VALUES (44, 1, 'Low-E Glass');
INSERT INTO LanguageXref VALUES (45, 1, 'Obscure Glass');
INSERT INTO LanguageXref VALUES (46, 1, 'Left Hand');
INSERT INTO LanguageXref VALUES (47, 1, 'Right Hand');
INSERT INTO LanguageXref VALUES (48, 1, 'No Grilles');
INSERT INTO LanguageXref VALUES (49, 1, 'Colonial Grilles');
INSERT INTO LanguageXref VALUES (50, 1, 'Prairie Grilles');
INSERT INTO LanguageXref VALUES (60, 1, 'Base price');
INSERT INTO LanguageXref VALUES (61, 1, 'Size (united inches)');
INSERT INTO LanguageXref VALUES (62, 1, 'Color');
INSERT INTO LanguageXref VALUES (63, 1, 'Glass');
INSERT INTO LanguageXref VALUES (64, 1, 'Grilles');
INSERT INTO LanguageXref VALUES (70, 1, 'Casement screen');
INSERT INTO LanguageXref VALUES (71, 1, 'Double-hung screen');

CREATE TABLE ProductLine (ProductLineID TEXT(10), Description TEXT(50), SeqNo LONG);
INSERT INTO ProductLine VALUES ('SIW', 'Stand-in Windows and Doors', 1);
CREATE TABLE ProductGroup (ProductGroupID TEXT(10), CatalogID TEXT(10), ProductGroupSortKey LONG, ProductGroupDescription_lx_id LONG, ShortDescription TEXT(30), IsMull BIT, IsAccessory BIT);
INSERT INTO ProductGroup VALUES ('W', 'SIW', 1, 1, 'Windows', False, False);
INSERT INTO ProductGroup VALUES ('D', 'SIW', 2, 2, 'Doors', False, False);
INSERT INTO ProductGroup VALUES ('A', 'SIW', 3, 3, 'Accessories', False, True);
CREATE TABLE Pricing (Pricing_Grp TEXT(10), CatalogID TEXT(10), Description TEXT(50));
INSERT INTO Pricing VALUES ('SIW', 'SIW', 'Stand-in Windows and Doors');

CREATE TABLE entity (entityid TEXT(10), description TEXT(50), entityseqno LONG, isenabled BIT, whscode TEXT(10), sys_bookcode TEXT(20), sys_description TEXT(50), assign_default BIT, adddescprefix TEXT(10), attr_len_str TEXT(20), convertto TEXT(10), sweep_flag BIT, two_pass_pricing BIT, address1 TEXT(50), address2 TEXT(50), city TEXT(30), state TEXT(2), zip TEXT(10), country TEXT(30), salessupportphone TEXT(20), salessupportfax TEXT(20), salessupportemail TEXT(50));
INSERT INTO entity (entityid, description, entityseqno, isenabled, whscode, assign_default, sweep_flag, two_pass_pricing, country) VALUES ('SI', 'Stand-in Windows', 1, True, 'MAIN', True, False, False, 'UNITED STATES');

CREATE TABLE j_genprod (generic_item_no TEXT(20), epcdescription TEXT(50), epcdescription_lx_id LONG, epcproductgroupid TEXT(10), epcsort LONG, epcvalidentities TEXT(50), MIDEVIODescription TEXT(50), MIDEVIODescription_lx_id LONG, MIDEVIOProductGroupID TEXT(10), MIDEVIOSort LONG, MIDEVIOValidEntities TEXT(50), price_formula TEXT(30), addonpct DOUBLE, use_bookcode BIT, rule_code TEXT(20), end_rule_code TEXT(20), ja_end TEXT(30), adder_code LONG, weight DOUBLE);
INSERT INTO j_genprod VALUES ('CSMT', 'Casement Window', 10, 'W', 1, '*', 'Casement Window', 10, 'W', 1, '*', 'Price/Window', 0, False, '', '', '', 0, 38);
INSERT INTO j_genprod VALUES ('DHNG', 'Double-Hung Window', 11, 'W', 2, '*', 'Double-Hung Window', 11, 'W', 2, '*', 'Price/Window', 0, False, '', '', '', 0, 42);
INSERT INTO j_genprod VALUES ('DOOR', 'Entry Door', 12, 'D', 1, '*', 'Entry Door', 12, 'D', 1, '*', 'Price/Window', 0, False, '', '', '', 0, 95);
-- Accessories have no price formula: they are sold by item number at the warehouse price.
INSERT INTO j_genprod VALUES ('SCREEN', 'Insect Screen', 13, 'A', 1, '*', 'Insect Screen', 13, 'A', 1, '*', '', 0, False, '', '', '', 0, 2);
-- Book codes: catalog codes for stock sizes, which set the size attributes (resstr) that
-- attr1/attr2 name.
CREATE TABLE j_book_attr (generic_item_no TEXT(20), attr1 TEXT(20), attr2 TEXT(20), attr3 TEXT(20), match_attr1 TEXT(20), match_attr2 TEXT(20), match_attr3 TEXT(20), match_type1 TEXT(10), match_type2 TEXT(10), match_type3 TEXT(10), use_bookcode BIT);
INSERT INTO j_book_attr VALUES ('CSMT', 'WIDTH', 'HEIGHT', '', '', '', '', '', '', '', False);
INSERT INTO j_book_attr VALUES ('DHNG', 'WIDTH', 'HEIGHT', '', '', '', '', '', '', '', False);
INSERT INTO j_book_attr VALUES ('DOOR', 'WIDTH', 'HEIGHT', '', '', '', '', '', '', '', False);
CREATE TABLE j_book (bookcode TEXT(20), generic_item_no TEXT(20), version_code TEXT(10), attr_val1 DOUBLE, attr_val2 DOUBLE, attr_val3 DOUBLE, resstr TEXT(255), match_val1 TEXT(20), match_val2 TEXT(20), match_val3 TEXT(20), MIDEVIOBookCodeSort LONG, MIDEVIOVisible BIT, TitanVisible BIT, mask_list TEXT(50), mask_type TEXT(5), Entity_List TEXT(50), excl_id TEXT(10), text_5 TEXT(20));
INSERT INTO j_book VALUES ('CS2436', 'CSMT', 'STD', 24, 36, NULL, 'WIDTH=24,HEIGHT=36', '', '', '', 1, True, True, '', '', '*', '', '');
INSERT INTO j_book VALUES ('CS3048', 'CSMT', 'STD', 30, 48, NULL, 'WIDTH=30,HEIGHT=48', '', '', '', 2, True, True, '', '', '*', '', '');
INSERT INTO j_book VALUES ('DH3048', 'DHNG', 'STD', 30, 48, NULL, 'WIDTH=30,HEIGHT=48', '', '', '', 1, True, True, '', '', '*', '', '');
INSERT INTO j_book VALUES ('DH3660', 'DHNG', 'STD', 36, 60, NULL, 'WIDTH=36,HEIGHT=60', '', '', '', 2, True, True, '', '', '*', '', '');
INSERT INTO j_book VALUES ('DR3680', 'DOOR', 'STD', 36, 80, NULL, 'WIDTH=36,HEIGHT=80', '', '', '', 1, True, True, '', '', '*', '', '');
CREATE TABLE j_book_add (bookcode TEXT(20), version_code TEXT(10), add_desc TEXT(30), add_on DOUBLE, in_entity TEXT(10), cust_pricing_grp TEXT(10), promo_code TEXT(10));
CREATE TABLE j_book_sub (bookcode TEXT(20), mull_location TEXT(10), unit_bookcode TEXT(20));
CREATE TABLE BookCodeGraphicLookUp (generic_item_no TEXT(20), match_val1 TEXT(20), match_val2 TEXT(20), match_val3 TEXT(20), GraphicFileName TEXT(50));

-- Attributes. Ask: a number typed in, checked by its validation formula; Pick: a choice from a
-- pick list (pick_formula names the pick code, or a Pick formula "Pick/..." that returns one;
-- with none, the options are the generic's j_attr_line rows); Set: run by a Set formula (Set/Size
-- gives the size as text, Set/Sash the sash opening height that the drawing XML takes).
CREATE TABLE j_attr (generic_item_no TEXT(20), attr_no LONG, attrib TEXT(20), attr_type TEXT(20), attr_desc TEXT(50), attr_desc_lx_id LONG, attr_len LONG, desc_seq LONG, attr_spc TEXT(1), active BIT, attr_default TEXT(20), min_value DOUBLE, max_value DOUBLE, pick_formula TEXT(30), val_formula TEXT(30), excl_formula TEXT(30), formula_name TEXT(30), excl_type TEXT(5), excl_mask TEXT(50), hide_excl_type TEXT(5), hide_excl_mask TEXT(50), val_entity TEXT(50), required BIT, can_default BIT, edi_can_default BIT, epcvisible BIT, TitanVisible BIT, epcgroup TEXT(30), epcgroupno LONG, epcgroupseq LONG, epcprintlineno LONG, epcprintlineseq LONG, epcpermitattribinherit BIT, epcpermitpicklistdefault BIT, front_desc TEXT(30), back_desc TEXT(30), subline_desc_flag TEXT(1), valid_generics TEXT(100));
INSERT INTO j_attr VALUES ('CSMT', 1, 'WIDTH', 'Ask', 'Width', 20, 6, 1, 'B', True, '', 12, 48, '', '', '', '', '', '', '', '', '*', True, False, False, True, True, 'Size', 1, 1, 1, 1, True, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('CSMT', 2, 'HEIGHT', 'Ask', 'Height', 21, 6, 2, 'B', True, '', 12, 72, '', 'Val/Area', '', '', '', '', '', '', '*', True, False, False, True, True, 'Size', 1, 2, 1, 2, True, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('CSMT', 3, 'COLOR', 'Pick', 'Color', 22, 3, 3, 'B', True, 'WHT', 0, 0, 'COLOR', '', '', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 1, 2, 1, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('CSMT', 4, 'GLASS', 'Pick', 'Glass', 23, 3, 4, 'B', True, 'CLR', 0, 0, 'GLASS', '', 'Excl/Glass', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 2, 2, 2, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('CSMT', 5, 'HANDING', 'Pick', 'Handing', 24, 5, 5, 'B', True, 'Left', 0, 0, '', '', '', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 3, 2, 3, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('CSMT', 6, 'SIZE', 'Set', 'Size', 26, 0, 0, 'B', True, '', 0, 0, '', '', '', 'Set/Size', '', '', '', '', '*', False, False, False, False, True, 'Size', 1, 3, 1, 3, False, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DHNG', 1, 'WIDTH', 'Ask', 'Width', 20, 6, 1, 'B', True, '', 18, 48, '', '', '', '', '', '', '', '', '*', True, False, False, True, True, 'Size', 1, 1, 1, 1, True, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DHNG', 2, 'HEIGHT', 'Ask', 'Height', 21, 6, 2, 'B', True, '', 24, 84, '', 'Val/Area', '', '', '', '', '', '', '*', True, False, False, True, True, 'Size', 1, 2, 1, 2, True, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DHNG', 3, 'COLOR', 'Pick', 'Color', 22, 3, 3, 'B', True, 'WHT', 0, 0, 'COLOR', '', '', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 1, 2, 1, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DHNG', 4, 'GLASS', 'Pick', 'Glass', 23, 3, 4, 'B', True, 'CLR', 0, 0, 'GLASS', '', 'Excl/Glass', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 2, 2, 2, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DHNG', 5, 'GRILLE', 'Pick', 'Grille Pattern', 25, 9, 5, 'B', True, 'None', 0, 0, 'Pick/Grille', '', '', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 3, 2, 3, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DHNG', 6, 'SIZE', 'Set', 'Size', 26, 0, 0, 'B', True, '', 0, 0, '', '', '', 'Set/Size', '', '', '', '', '*', False, False, False, False, True, 'Size', 1, 3, 1, 3, False, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DHNG', 7, 'SASH', 'Set', 'Sash', -1, 0, 0, 'B', True, '', 0, 0, '', '', '', 'Set/Sash', '', '', '', '', '*', False, False, False, False, True, 'Size', 1, 4, 0, 0, False, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DOOR', 1, 'WIDTH', 'Ask', 'Width', 20, 6, 1, 'B', True, '', 30, 42, '', '', '', '', '', '', '', '', '*', True, False, False, True, True, 'Size', 1, 1, 1, 1, True, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DOOR', 2, 'HEIGHT', 'Ask', 'Height', 21, 6, 2, 'B', True, '', 78, 96, '', 'Val/Area', '', '', '', '', '', '', '*', True, False, False, True, True, 'Size', 1, 2, 1, 2, True, False, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DOOR', 3, 'COLOR', 'Pick', 'Color', 22, 3, 3, 'B', True, 'WHT', 0, 0, 'COLOR', '', '', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 1, 2, 1, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DOOR', 4, 'HANDING', 'Pick', 'Handing', 24, 5, 4, 'B', True, 'Left', 0, 0, '', '', '', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 2, 2, 2, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DOOR', 5, 'SIZE', 'Set', 'Size', 26, 0, 0, 'B', True, '', 0, 0, '', '', '', 'Set/Size', '', '', '', '', '*', False, False, False, False, True, 'Size', 1, 3, 1, 3, False, False, '', '', 'A', '*');
-- Pick lists shared by generics (j_attr_pick), and one list per generic attribute (j_attr_line).
CREATE TABLE j_pick_hdr (pick_code TEXT(20), excl_type TEXT(5), excl_mask TEXT(50), hdr_excl_formula TEXT(30));
INSERT INTO j_pick_hdr VALUES ('COLOR', '', '', '');
INSERT INTO j_pick_hdr VALUES ('GLASS', '', '', '');
INSERT INTO j_pick_hdr VALUES ('GRILLE', '', '', '');
INSERT INTO j_pick_hdr VALUES ('GRILLE-NARROW', '', '', '');
CREATE TABLE j_attr_pick (pick_code TEXT(20), seq_no LONG, set_code TEXT(20), setting_lx_id LONG, set_fdesc_lx_id LONG, set_sdesc_lx_id LONG, set_tdesc_lx_id LONG, set_bdesc_lx_id LONG, active BIT, excl_type TEXT(5), excl_mask TEXT(50), excl_cmnt TEXT(50), val_entity TEXT(50), MIDEVIOVisible BIT, MIDEVIOGraphic TEXT(50), epcvisible BIT, epcgraphic TEXT(50), TitanVisible BIT, dependentattributes TEXT(50));
INSERT INTO j_attr_pick VALUES ('COLOR', 1, 'WHT', 40, 40, 40, 40, 40, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('COLOR', 2, 'TAN', 41, 41, 41, 41, 41, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('COLOR', 3, 'BRZ', 42, 42, 42, 42, 42, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('GLASS', 1, 'CLR', 43, 43, 43, 43, 43, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('GLASS', 2, 'LOE', 44, 44, 44, 44, 44, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('GLASS', 3, 'OBS', 45, 45, 45, 45, 45, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('GRILLE', 1, 'None', 48, 48, 48, 48, 48, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('GRILLE', 2, 'EvenLites', 49, 49, 49, 49, 49, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('GRILLE', 3, 'Prairie', 50, 50, 50, 50, 50, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('GRILLE-NARROW', 1, 'None', 48, 48, 48, 48, 48, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_pick VALUES ('GRILLE-NARROW', 2, 'EvenLites', 49, 49, 49, 49, 49, True, '', '', '', '*', True, '', True, '', True, '');
CREATE TABLE j_attr_line (generic_item_no TEXT(20), attr_no LONG, seq_no LONG, set_code TEXT(20), setting_lx_id LONG, set_fdesc_lx_id LONG, set_sdesc_lx_id LONG, set_tdesc_lx_id LONG, set_bdesc_lx_id LONG, active BIT, excl_type TEXT(5), excl_mask TEXT(50), excl_cmnt TEXT(50), val_entity TEXT(50), MIDEVIOVisible BIT, MIDEVIOGraphic TEXT(50), epcvisible BIT, epcgraphic TEXT(50), TitanVisible BIT, dependentattributes TEXT(50));
INSERT INTO j_attr_line VALUES ('CSMT', 5, 1, 'Left', 46, 46, 46, 46, 46, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_line VALUES ('CSMT', 5, 2, 'Right', 47, 47, 47, 47, 47, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_line VALUES ('DOOR', 4, 1, 'Left', 46, 46, 46, 46, 46, True, '', '', '', '*', True, '', True, '', True, '');
INSERT INTO j_attr_line VALUES ('DOOR', 4, 2, 'Right', 47, 47, 47, 47, 47, True, '', '', '', '*', True, '', True, '', True, '');
-- Descriptions: the full description of every generic comes from its description formula
-- (enhanced descriptions, switched on by the codex row EnhancedDescs).
CREATE TABLE codex (codeiden TEXT(20), codevalue TEXT(20), description TEXT(50));
INSERT INTO codex VALUES ('EnhancedDescs', 'use-enhanced-descs', 'Descriptions from j_attr_dtl');
CREATE TABLE j_attr_dtl (generic_item_no TEXT(20), attrib TEXT(20), desc_type TEXT(1), desc_formula TEXT(30), front_desc TEXT(30), back_desc TEXT(30), print_line LONG, print_seq LONG, attr_spc TEXT(1), excl_type TEXT(5), excl_mask TEXT(50), subline_desc_flag TEXT(1));
INSERT INTO j_attr_dtl VALUES ('CSMT', 'DESC', 'F', 'Desc/Unit', '', '', 1, 1, 'B', '', '', 'A');
INSERT INTO j_attr_dtl VALUES ('DHNG', 'DESC', 'F', 'Desc/Unit', '', '', 1, 1, 'B', '', '', 'A');
INSERT INTO j_attr_dtl VALUES ('DOOR', 'DESC', 'F', 'Desc/Unit', '', '', 1, 1, 'B', '', '', 'A');
CREATE TABLE j_askattr (generic_item_no TEXT(20), attrib TEXT(20), attr_format TEXT(20), attr_factor LONG);
INSERT INTO j_askattr VALUES ('CSMT', 'WIDTH', '##0.00', 1);
INSERT INTO j_askattr VALUES ('CSMT', 'HEIGHT', '##0.00', 1);
INSERT INTO j_askattr VALUES ('DHNG', 'WIDTH', '##0.00', 1);
INSERT INTO j_askattr VALUES ('DHNG', 'HEIGHT', '##0.00', 1);
INSERT INTO j_askattr VALUES ('DOOR', 'WIDTH', '##0.00', 16);
INSERT INTO j_askattr VALUES ('DOOR', 'HEIGHT', '##0.00', 16);
-- Standard sizes offered for the size attributes of every generic.
CREATE TABLE AskAttributeStandardValues (GenericItemID TEXT(20), AttributeName TEXT(20), SeqNo LONG, StandardValue TEXT(20));
INSERT INTO AskAttributeStandardValues VALUES ('*', 'WIDTH', 1, '24');
INSERT INTO AskAttributeStandardValues VALUES ('*', 'WIDTH', 2, '30');
INSERT INTO AskAttributeStandardValues VALUES ('*', 'WIDTH', 3, '36');
INSERT INTO AskAttributeStandardValues VALUES ('*', 'HEIGHT', 1, '36');
INSERT INTO AskAttributeStandardValues VALUES ('*', 'HEIGHT', 2, '48');
INSERT INTO AskAttributeStandardValues VALUES ('*', 'HEIGHT', 3, '60');
-- Rule data read by the formulas: the largest unit area in square feet per generic (Val/Area),
-- the glass that a color rules out (Excl/Glass), and the narrowest width that takes every grille
-- pattern (Pick/Grille).
CREATE TABLE gen_ref (genrefID LONG, look_up TEXT(40), char_ref TEXT(50), dec_ref DOUBLE);
INSERT INTO gen_ref VALUES (1, 'MAXAREA-CSMT', '', 15);
INSERT INTO gen_ref VALUES (2, 'MAXAREA-DHNG', '', 24);
INSERT INTO gen_ref VALUES (3, 'MAXAREA-DOOR', '', 27);
INSERT INTO gen_ref VALUES (4, 'EXCLGLASS-BRZ', 'OBS', 0);
INSERT INTO gen_ref VALUES (5, 'GRILLE-MINWIDTH', '', 24);
-- Energy-label values by glass and grille bar width (j_shgc_vlt): the rows at or above a bar width.
CREATE TABLE j_shgc_vlt (label_type TEXT(10), match_attr1 TEXT(20), match_attr2 TEXT(20), match_attr3 TEXT(20), gridbar_attr DOUBLE, label_number LONG, shgc_aa DOUBLE, shgc_bb DOUBLE, vlt_aa DOUBLE, vlt_bb DOUBLE, mask_list TEXT(50), mask_type TEXT(5));
INSERT INTO j_shgc_vlt VALUES ('NFRC', 'CSMT', 'LOE', '', 0.75, 101, 0.27, 0.25, 0.51, 0.49, '', '');

-- Items: the screens, sold by item number at their warehouse price; each has its own attribute
-- string, since a priced line finds its item again by generic and attribute string.
CREATE TABLE item (item_no TEXT(20), in_entity TEXT(10), generic_item_no TEXT(20), attr_str TEXT(100), res_str TEXT(255), uom_code TEXT(5), description1 TEXT(50), description2 TEXT(50), description1_lx_id LONG, description2_lx_id LONG, pricing_grp TEXT(10), prod_group TEXT(10), type TEXT(5), active BIT, mull BIT, status_code TEXT(5), sort_name TEXT(30));
INSERT INTO item VALUES ('SCR-CSMT', 'SI', 'SCREEN', 'CSMT', '', 'EA', 'Casement screen', '', 70, -1, 'SIW', 'A', 'A', True, False, 'A', 'SCR-CSMT');
INSERT INTO item VALUES ('SCR-DHNG', 'SI', 'SCREEN', 'DHNG', '', 'EA', 'Double-hung screen', '', 71, -1, 'SIW', 'A', 'A', True, False, 'A', 'SCR-DHNG');
CREATE TABLE item_whs (item_no TEXT(20), in_entity TEXT(10), whs_code TEXT(10), amt_pct TEXT(10), price01 DOUBLE, price02 DOUBLE, price03 DOUBLE, price04 DOUBLE, price05 DOUBLE, price06 DOUBLE, price07 DOUBLE, price08 DOUBLE, price09 DOUBLE, price10 DOUBLE);
INSERT INTO item_whs VALUES ('SCR-CSMT', 'SI', 'MAIN', 'AAAAAAAAAA', 24.5, 0, 0, 0, 0, 0, 0, 0, 0, 0);
INSERT INTO item_whs VALUES ('SCR-DHNG', 'SI', 'MAIN', 'AAAAAAAAAA', 31.75, 0, 0, 0, 0, 0, 0, 0, 0, 0);
CREATE TABLE j_rawxref (item_no TEXT(20), attr_str TEXT(100), generic_item_no TEXT(20));

-- Prices: one price version; the drivers of each generic (read by Price/Window) name their
-- value codes in j_price_val. BASE adds the value, UI adds it per united inch (width plus
-- height), SQFT per square foot; codes "ATTR=VALUE" limit a driver to units with that value.
CREATE TABLE j_price_version (version_code TEXT(10), description TEXT(50), start_date DATETIME, end_date DATETIME, cust_no TEXT(20), in_entity TEXT(10), cust_pricing_grp TEXT(10));
INSERT INTO j_price_version VALUES ('STD', 'Standard Prices', #2000-01-01#, #2099-12-31#, '*', '*', '');
CREATE TABLE j_price_drv (version_code TEXT(10), generic_item_no TEXT(20), val_entity TEXT(20), price_code TEXT(10), price_type TEXT(5), formula_code TEXT(10), description_lx_id LONG, value_code_a TEXT(20), value_code_b TEXT(20), codes TEXT(50), sel_type TEXT(5), sel_mask TEXT(50), add_desc TEXT(20), midevio_component BIT, midevio_description TEXT(50), promo_code TEXT(10));
INSERT INTO j_price_drv VALUES ('STD', 'CSMT', 'CSMT', 'A', 'B', 'BASE', 60, 'CSMT-BASE', '', '', '', '', 'Base', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'CSMT', 'CSMT', 'B', 'S', 'UI', 61, 'CSMT-UI', '', '', '', '', 'Size', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'CSMT', 'CSMT', 'C', 'O', 'BASE', 62, 'COLOR-BRZ', '', 'COLOR=BRZ', '', '', 'Bronze', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'CSMT', 'CSMT', 'D', 'O', 'SQFT', 63, 'GLASS-LOE', '', 'GLASS=LOE', '', '', 'Low-E', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DHNG', 'DHNG', 'A', 'B', 'BASE', 60, 'DHNG-BASE', '', '', '', '', 'Base', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DHNG', 'DHNG', 'B', 'S', 'UI', 61, 'DHNG-UI', '', '', '', '', 'Size', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DHNG', 'DHNG', 'C', 'O', 'BASE', 62, 'COLOR-BRZ', '', 'COLOR=BRZ', '', '', 'Bronze', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DHNG', 'DHNG', 'D', 'O', 'SQFT', 63, 'GLASS-LOE', '', 'GLASS=LOE', '', '', 'Low-E', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DHNG', 'DHNG', 'E', 'O', 'BASE', 64, 'GRILLE-EVEN', '', 'GRILLE=EvenLites', '', '', 'Colonial', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DHNG', 'DHNG', 'F', 'O', 'BASE', 64, 'GRILLE-PRA', '', 'GRILLE=Prairie', '', '', 'Prairie', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DOOR', 'DOOR', 'A', 'B', 'BASE', 60, 'DOOR-BASE', '', '', '', '', 'Base', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DOOR', 'DOOR', 'B', 'S', 'SQFT', 61, 'DOOR-SQFT', '', '', '', '', 'Size', False, '', '');
INSERT INTO j_price_drv VALUES ('STD', 'DOOR', 'DOOR', 'C', 'O', 'BASE', 62, 'COLOR-BRZ', '', 'COLOR=BRZ', '', '', 'Bronze', False, '', '');
CREATE TABLE j_price_val (val_code TEXT(20), version_code TEXT(10), cust_pricing_grp TEXT(10), promo_code TEXT(10), price_val DOUBLE, codes TEXT(50), description_lx_id LONG);
INSERT INTO j_price_val VALUES ('CSMT-BASE', 'STD', '', '', 185, '', 60);
INSERT INTO j_price_val VALUES ('CSMT-UI', 'STD', '', '', 2.5, '', 61);
INSERT INTO j_price_val VALUES ('DHNG-BASE', 'STD', '', '', 160, '', 60);
INSERT INTO j_price_val VALUES ('DHNG-UI', 'STD', '', '', 2.25, '', 61);
INSERT INTO j_price_val VALUES ('DOOR-BASE', 'STD', '', '', 420, '', 60);
INSERT INTO j_price_val VALUES ('DOOR-SQFT', 'STD', '', '', 18, '', 61);
INSERT INTO j_price_val VALUES ('COLOR-BRZ', 'STD', '', '', 45, '', 62);
INSERT INTO j_price_val VALUES ('GLASS-LOE', 'STD', '', '', 4, '', 63);
INSERT INTO j_price_val VALUES ('GRILLE-EVEN', 'STD', '', '', 35, '', 64);
INSERT INTO j_price_val VALUES ('GRILLE-PRA', 'STD', '', '', 55, '', 64);

-- Drawings: the template of each generic (drawing_xref_*: a DXF file in the drawings folder,
-- or a picture that is shown as it is)
-- and the drawing XML's values (j_drwg_type: drawing class; j_drwg_drv: C constant, A from an
-- attribute, at a daylight opening position where dlo_location names one).
CREATE TABLE drawing_xref_master (generic_item_no TEXT(20), attr_name_1 TEXT(20), attr_name_2 TEXT(20), attr_name_3 TEXT(20), attr_name_4 TEXT(20));
INSERT INTO drawing_xref_master VALUES ('CSMT', '', '', '', '');
INSERT INTO drawing_xref_master VALUES ('DHNG', '', '', '', '');
INSERT INTO drawing_xref_master VALUES ('DOOR', '', '', '', '');
INSERT INTO drawing_xref_master VALUES ('SCREEN', '', '', '', '');
CREATE TABLE drawing_xref_detail (generic_item_no TEXT(20), attr_val_1 TEXT(20), attr_val_2 TEXT(20), attr_val_3 TEXT(20), attr_val_4 TEXT(20), drawing_name TEXT(50));
INSERT INTO drawing_xref_detail VALUES ('CSMT', '', '', '', '', 'CSMT.DXF');
INSERT INTO drawing_xref_detail VALUES ('DHNG', '', '', '', '', 'DHNG.DXF');
INSERT INTO drawing_xref_detail VALUES ('DOOR', '', '', '', '', 'DOOR.DXF');
INSERT INTO drawing_xref_detail VALUES ('SCREEN', '', '', '', '', 'SCREEN.png');
CREATE TABLE j_drwgreq (in_entity TEXT(10), generic_item_no TEXT(20), rec_type TEXT(5), mask_type TEXT(5), mask TEXT(50));
CREATE TABLE j_drwg_type (generic_item_no TEXT(20), drwg_type TEXT(30), match_attr TEXT(50), match_value TEXT(50), match_val_type TEXT(50));
INSERT INTO j_drwg_type VALUES ('CSMT', 'rectangle-1w-1h', '', '', '');
INSERT INTO j_drwg_type VALUES ('DHNG', 'rectangle-1w-2h', '', '', '');
INSERT INTO j_drwg_type VALUES ('DOOR', 'rectangle-1w-1h', '', '', '');
CREATE TABLE j_drwg_drv (generic_item_no TEXT(20), drwg_type TEXT(30), drwg_attr_name TEXT(30), dlo_location TEXT(30), value_method TEXT(1), value_source TEXT(30));
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'width', '', 'A', 'WIDTH');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'height', '', 'A', 'HEIGHT');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'framingWidth', '', 'C', '2');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'measurementUnits', '', 'C', 'inch');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'horizontalOrientation', '', 'A', 'HANDING');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'openingWidth', 'Center', 'A', 'WIDTH');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'openingHeight', 'Center', 'A', 'HEIGHT');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'barType', 'Center', 'C', 'None');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'directionType', 'Center', 'C', 'None');
INSERT INTO j_drwg_drv VALUES ('CSMT', 'rectangle-1w-1h', 'measurementUnits', 'Center', 'C', 'inch');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'width', '', 'A', 'WIDTH');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'height', '', 'A', 'HEIGHT');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'framingWidth', '', 'C', '2');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'mullionWidth', '', 'C', '1');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'measurementUnits', '', 'C', 'inch');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'openingWidth', 'Top,Bottom', 'A', 'WIDTH');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'openingHeight', 'Top,Bottom', 'A', 'SASHHEIGHT');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'barType', 'Top,Bottom', 'A', 'GRILLE');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'barWidth', 'Top,Bottom', 'C', '0.75');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'borderWidth', 'Top,Bottom', 'C', '3');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'dloBorders', 'Top,Bottom', 'C', 'all');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'litesWide', 'Top,Bottom', 'C', '3');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'litesHigh', 'Top,Bottom', 'C', '2');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'directionType', 'Top,Bottom', 'C', 'None');
INSERT INTO j_drwg_drv VALUES ('DHNG', 'rectangle-1w-2h', 'measurementUnits', 'Top,Bottom', 'C', 'inch');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'width', '', 'A', 'WIDTH');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'height', '', 'A', 'HEIGHT');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'framingWidth', '', 'C', '3');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'measurementUnits', '', 'C', 'inch');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'horizontalOrientation', '', 'A', 'HANDING');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'openingWidth', 'Center', 'A', 'WIDTH');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'openingHeight', 'Center', 'A', 'HEIGHT');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'barType', 'Center', 'C', 'None');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'directionType', 'Center', 'C', 'None');
INSERT INTO j_drwg_drv VALUES ('DOOR', 'rectangle-1w-1h', 'measurementUnits', 'Center', 'C', 'inch');

-- Print and drawing cross-reference (read by the catalog's StandInPrintDrawXref): the attributes
-- that give a unit's width (dimension A) and height (B) for its drawing, and the lites that the
-- drawing engine draws: lite type, bar width (lite_spec), lites wide and high in each opening,
-- and whether the bar editor may change the bars (custom_bars). A row with a match_attr holds
-- for units whose attribute has match_value; the row without one holds for the others.
-- "Uneven" lites are the user's own: the drawing has no bars until they are placed in the bar
-- editor, whose standard patterns start from the lites wide and high.
CREATE TABLE print_draw_xref (generic_item_no TEXT(20), dim_a_attr TEXT(20), dim_b_attr TEXT(20), match_attr TEXT(20), match_value TEXT(20), lite_type TEXT(20), lite_spec DOUBLE, lites_wide LONG, lites_high LONG, custom_bars BIT);
INSERT INTO print_draw_xref VALUES ('CSMT', 'WIDTH', 'HEIGHT', '', '', 'NONE', 0, 0, 0, False);
INSERT INTO print_draw_xref VALUES ('DHNG', 'WIDTH', 'HEIGHT', '', '', 'NONE', 0, 0, 0, False);
INSERT INTO print_draw_xref VALUES ('DHNG', 'WIDTH', 'HEIGHT', 'GRILLE', 'EvenLites', 'Uneven', 0.75, 3, 2, True);
INSERT INTO print_draw_xref VALUES ('DHNG', 'WIDTH', 'HEIGHT', 'GRILLE', 'Prairie', 'Prairie', 0.75, 0, 0, False);
INSERT INTO print_draw_xref VALUES ('DOOR', 'WIDTH', 'HEIGHT', '', '', 'NONE', 0, 0, 0, False);

-- Tables that the program reads for every catalog; this one holds no rows in them.
CREATE TABLE j_sysdrv (generic_item_no TEXT(20), seq_no LONG, loc_seq LONG, mull_location TEXT(10), mandatory BIT, sel_type TEXT(5), sel_mask TEXT(50), sub_generic TEXT(20), rule_code TEXT(20), def_resstr TEXT(255), attrib_list TEXT(100), desc_attr_list TEXT(100));
CREATE TABLE j_rules_hdr (hdr_id TEXT(20), rule_id LONG, rule_cat TEXT(20), rule_desc TEXT(50), key1 TEXT(20), key2 TEXT(20), key3 TEXT(20), key4 TEXT(20), key5 TEXT(20));
CREATE TABLE j_rules_dtl (hdr_id TEXT(20), rule_id LONG, inode_id LONG, iparent_id LONG, node_seq LONG, condition TEXT(255), val_id TEXT(20));
CREATE TABLE j_rules_val (hdr_id TEXT(20), rule_id LONG, val_id TEXT(20), val_type TEXT(5), val_prefix TEXT(30), val_op TEXT(5), final_value TEXT(255));
CREATE TABLE customer (cust_no TEXT(20), charge_cust TEXT(20), stats_cust TEXT(20), accum_num LONG, area TEXT(10), country_code TEXT(5), cust_resstr TEXT(255));
CREATE TABLE pric_disc (cust_no TEXT(20), pricing_grp TEXT(10), disc_code TEXT(10), [percent] DOUBLE, eff_start_date DATETIME, eff_end_date DATETIME);
CREATE TABLE discount (disc_code TEXT(10), disc_type TEXT(5), [percent] DOUBLE, gl_sale TEXT(10));
CREATE TABLE MatchReference (MatchReferenceID LONG, Description TEXT(50));
CREATE TABLE j_attrdesc (AttributeDescription TEXT(50), AttributeDescription_lx_id LONG, AttributeType TEXT(20), SeqNo LONG);
CREATE TABLE j_attrdesc_line (AttributeDescription TEXT(50), AttributeDescription_lx_id LONG, AttributeName TEXT(20), SeqNo LONG);
CREATE TABLE j_attr_trans (AttributeName TEXT(20), CurrentAttributeValue TEXT(20), ProposedNewAttributeValue TEXT(20), TransformedAttributeValue TEXT(20));
-- Change All may change the colour (lx 22 = 'Color').
INSERT INTO j_attrdesc VALUES ('Color', 22, 'Pick', 1);
INSERT INTO j_attrdesc_line VALUES ('Color', 22, 'COLOR', 1);
CREATE TABLE j_mullsub (generic_item_no TEXT(20), match_val1 TEXT(20), match_val2 TEXT(20), match_val3 TEXT(20), valid_generic TEXT(100), num_subln LONG);
CREATE TABLE Mull_Rules (Pattern_Code TEXT(20), Seq_No LONG, In_Entity TEXT(10), Mull_Rule TEXT(100), ValidGeneric TEXT(100));
CREATE TABLE sp_failure (fail_code TEXT(10), description TEXT(50));
CREATE TABLE pr_group (prod_group TEXT(10), description TEXT(50));
CREATE TABLE addit_charge (charge_code TEXT(10), description TEXT(50), sort_seq LONG);
INSERT INTO addit_charge VALUES ('HAUL', 'Haul away the old doors', 1);
CREATE TABLE GenericMassChangeRules (FromGenericID TEXT(20), FromGenericType TEXT(10), ToGenericID TEXT(20), ToGenericType TEXT(10));
CREATE TABLE DynamicLabel (Generic TEXT(20), Attribute TEXT(20), Label TEXT(50));

-- Item jobs: mulled units, item templates and accessories by part number.
-- Mulled units (product group M): the generic MULL joins casement and double-hung windows (its
-- j_mullsub row), side by side; its pattern (the item's pattern_code, the generic's first item)
-- names the rules that the mull builder shows (Mull_Rules); joining adds 20 to the price.
INSERT INTO LanguageXref VALUES (4, 1, 'Mulled Units');
INSERT INTO LanguageXref VALUES (14, 1, 'Mulled Unit');
INSERT INTO LanguageXref VALUES (65, 1, 'Mull joining');
INSERT INTO LanguageXref VALUES (66, 1, 'Side-by-side unit');
INSERT INTO ProductGroup VALUES ('M', 'SIW', 4, 4, 'Mulled Units', True, False);
INSERT INTO j_genprod VALUES ('MULL', 'Mulled Unit', 14, 'M', 1, '*', 'Mulled Unit', 14, 'M', 1, '*', 'Price/Window', 0, False, '', '', '', 0, 0);
INSERT INTO j_price_drv VALUES ('STD', 'MULL', 'MULL', 'A', 'B', 'BASE', 65, 'MULL-BASE', '', '', '', '', 'Mull', False, '', '');
INSERT INTO j_price_val VALUES ('MULL-BASE', 'STD', '', '', 20, '', 65);
ALTER TABLE item ADD COLUMN pattern_code TEXT(20);
INSERT INTO item (item_no, in_entity, generic_item_no, pattern_code, uom_code, description1, description1_lx_id, description2_lx_id, pricing_grp, prod_group, type, active, mull, sort_name) VALUES ('MULL-SBS', 'SI', 'MULL', 'SBS', 'EA', 'Side-by-side unit', 66, -1, 'SIW', 'M', 'G', True, True, 'MULL-SBS');
INSERT INTO j_mullsub VALUES ('MULL', '', '', '', 'CSMT,DHNG', 4);
-- Its book codes, each a whole unit: its size (the windows' widths side by side, the tallest
-- height), which the book-code lookup shows, and its windows by mull position (j_book_sub).
INSERT INTO j_book_attr VALUES ('MULL', 'WIDTH', 'HEIGHT', '', '', '', '', '', '', '', False);
INSERT INTO j_book VALUES ('MX5448', 'MULL', 'STD', 54, 48, NULL, '', '', '', '', 1, True, True, '', '', '*', '', '');
INSERT INTO j_book VALUES ('MX6660', 'MULL', 'STD', 66, 60, NULL, '', '', '', '', 2, True, True, '', '', '*', '', '');
INSERT INTO j_book_sub VALUES ('MX5448', 'A1', 'CS2436');
INSERT INTO j_book_sub VALUES ('MX5448', 'A2', 'DH3048');
INSERT INTO j_book_sub VALUES ('MX6660', 'A1', 'CS3048');
INSERT INTO j_book_sub VALUES ('MX6660', 'A2', 'DH3660');
INSERT INTO Mull_Rules VALUES ('SBS', 1, '*', 'Up to four windows side by side.', '*');
INSERT INTO Mull_Rules VALUES ('SBS', 2, '*', 'Casement and double-hung windows only.', '*');
INSERT INTO Mull_Rules VALUES ('SBS', 3, '*', 'A unit costs its windows and the joining.', '*');
-- Item templates: the first generic of product group F is the template of every new item; its
-- colour and glass are inherited by the items made from a saved template. The group's negative
-- sort key keeps it off the new-item buttons.
INSERT INTO LanguageXref VALUES (15, 1, 'Default Options');
INSERT INTO ProductGroup VALUES ('F', 'SIW', -1, 15, 'Default Options', False, False);
INSERT INTO j_genprod VALUES ('DEFAULTS', 'Default Options', 15, 'F', 1, '*', 'Default Options', 15, 'F', 1, '*', '', 0, False, '', '', '', 0, 0);
INSERT INTO j_attr VALUES ('DEFAULTS', 1, 'COLOR', 'Pick', 'Color', 22, 3, 1, 'B', True, 'WHT', 0, 0, 'COLOR', '', '', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 1, 2, 1, True, True, '', '', 'A', '*');
INSERT INTO j_attr VALUES ('DEFAULTS', 2, 'GLASS', 'Pick', 'Glass', 23, 3, 2, 'B', True, 'CLR', 0, 0, 'GLASS', '', 'Excl/Glass', '', '', '', '', '', '*', True, True, True, True, True, 'Options', 2, 2, 2, 2, True, True, '', '', 'A', '*');
-- Accessories by part number: the part list joins both descriptions of an item and the language
-- of the program's culture, the invariant one included.
INSERT INTO LanguageIndex VALUES ('', 1);
INSERT INTO LanguageXref VALUES (72, 1, 'Fits the casement windows');
INSERT INTO LanguageXref VALUES (73, 1, 'Fits the double-hung windows');
UPDATE item SET description2_lx_id = 72 WHERE item_no = 'SCR-CSMT';
UPDATE item SET description2_lx_id = 73 WHERE item_no = 'SCR-DHNG';
