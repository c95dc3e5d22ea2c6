' Gives each catalog data table a fixed number. The first block of members is numbered in
' sequence, and each carries its table name or names in a TitanTableDescription attribute. A
' trailing block adds names that have no attribute. Some of those sit at literal values from 1000
' up, and the rest are aliases that share the number of a table member. Only the numbers and
' attributes matter here, since the file holds no logic.
Namespace Interfaces.ProductCatalogs
    ''' <summary>
    ''' Members after NotSet take implicit values 1, 2, 3 and so on in declaration order. Inserting
    ''' or reordering one changes the number behind every later name. Each attribute lists a table
    ''' name. Where two names are given, the second is the first in lower case with hyphens turned
    ''' into underscores, e.g. "BOM-Ref" and "bom_ref". Single-name entries contain no hyphen. The
    ''' member name alone does not spell the table name: compare JAttrDtl with "j-attr-dtl".
    ''' </summary>
    Public Enum DataCategoryTypes
        ''' <summary>
        ''' NotSet is 0, the value an unassigned DataCategoryTypes variable holds.
        ''' </summary>
        NotSet = 0
        ''' <summary>
        ''' AddItCharge is 1. Members are listed in case-insensitive alphabetical order of their
        ''' first table name, with a hyphen sorting before letters, so "gen-ref" comes before
        ''' "GenericMassChangeRules". A new table added at its sorted place therefore renumbers
        ''' every member after it.
        ''' </summary>
        <TitanTableDescription("addit-charge", "addit_charge")> AddItCharge
        <TitanTableDescription("addit-charge-midevio", "addit_charge_midevio")> AddItChargeMidevio
        <TitanTableDescription("AskAttributeStandardValues")> AskAttributeStandardValues
        <TitanTableDescription("BOM-Ref", "bom_ref")> BomRef
        <TitanTableDescription("BookCodeGraphicLookup")> BookCodeGraphicLookup
        <TitanTableDescription("Cert-xref", "cert_xref")> CertXref
        <TitanTableDescription("cfg-spr", "cfg_spr")> CfgSpr
        <TitanTableDescription("codex")> Codex
        <TitanTableDescription("CorpGrp")> CorpGrp
        <TitanTableDescription("CorpGrpDtl")> CorpGrpDtl
        <TitanTableDescription("cust_ent")> CustEnt
        <TitanTableDescription("customer")> Customer
        <TitanTableDescription("discount")> Discount
        <TitanTableDescription("drawing_xref_detail")> DrawingXrefDetail 'Drawings
        <TitanTableDescription("drawing_xref_master")> DrawingXrefMaster 'Drawings
        <TitanTableDescription("DynamicLabel")> DynamicLabel
        <TitanTableDescription("energystar-zone", "energystar_zone")> EnergyStarZone
        <TitanTableDescription("entity")> Entity
        <TitanTableDescription("Estar-zones", "estar_zones")> EStarZones
        <TitanTableDescription("gen-ref", "gen_ref")> GenRef
        <TitanTableDescription("GenericMassChangeRules")> GenericMassChangeRules
        <TitanTableDescription("item")> Item
        <TitanTableDescription("item-cust", "item_cust")> ItemCust
        <TitanTableDescription("item-midevio", "item_midevio")> ItemMidevio
        <TitanTableDescription("item-whs", "item_whs")> ItemWhs
        <TitanTableDescription("j-askattr", "j_askattr")> JAskAttr
        <TitanTableDescription("j-askattr-std", "j_askattr_std")> JAskAttrStd
        <TitanTableDescription("j-attr", "j_attr")> JAttr
        <TitanTableDescription("j-attr-dtl", "j_attr_dtl")> JAttrDtl
        <TitanTableDescription("j-attr-line", "j_attr_line")> JAttrLine
        <TitanTableDescription("j-attr-pick", "j_attr_pick")> JAttrPick
        <TitanTableDescription("j-attr-trans", "j_attr_trans")> JAttrTrans
        <TitanTableDescription("j-attrdesc", "j_attrdesc")> JAttrDesc
        <TitanTableDescription("j-attrdesc-line", "j_attrdesc_line")> JAttrDescLine
        <TitanTableDescription("j-book", "j_book")> JBook
        <TitanTableDescription("j-book-add", "j_book_add")> JBookAdd
        <TitanTableDescription("j-book-attr", "j_book_attr")> JBookAttr
        <TitanTableDescription("j-book-sub", "j_book_sub")> JBookSub
        <TitanTableDescription("j-cost-ctsk", "j_cost_ctsk")> JCostCtsk
        <TitanTableDescription("j-drwg-drv", "j_drwg_drv")> JDrwgDrv
        <TitanTableDescription("j-drwg-type", "j_drwg_type")> JDrwgType
        <TitanTableDescription("j-drwgreq", "j_drwgreq")> JDrwgReq
        <TitanTableDescription("j-genprod", "j_genprod")> JGenProd
        <TitanTableDescription("j-mullsub", "j_mullsub")> JMullSub
        <TitanTableDescription("j-nfrc-control", "j_nfrc_control")> JNfrcControl
        <TitanTableDescription("j-pick-hdr", "j_pick_hdr")> JPickHdr
        <TitanTableDescription("j-price-drv", "j_price_drv")> JPriceDrv
        <TitanTableDescription("j-price-promo", "j_price_promo")> JPricePromo
        <TitanTableDescription("j-price-val", "j_price_val")> JPriceVal
        ''' <summary>
        ''' JPriceVersion is 50. PriceVersion below refers to this name rather than to a number, so
        ''' it follows any renumbering.
        ''' </summary>
        <TitanTableDescription("j-price-version", "j_price_version")> JPriceVersion
        <TitanTableDescription("j-rawxref", "j_rawxref")> JRawXref
        <TitanTableDescription("j-rules-dtl", "j_rules_dtl")> JRulesDtl
        <TitanTableDescription("j-rules-hdr", "j_rules_hdr")> JRulesHdr
        <TitanTableDescription("j-rules-val", "j_rules_val")> JRulesVal
        <TitanTableDescription("j-shgc-vlt", "j_shgc_vlt")> JShgcVlt
        <TitanTableDescription("j-sysdrv", "j_sysdrv")> JSysDrv
        <TitanTableDescription("j-u-factor", "j_u_factor")> JUFactor
        <TitanTableDescription("ja-control", "ja_control")> JAControl
        <TitanTableDescription("LanguageIndex")> LanguageIndex
        <TitanTableDescription("LanguageXref")> LanguageXref
        <TitanTableDescription("Lead-time", "lead_time")> LeadTime
        <TitanTableDescription("location")> Location
        <TitanTableDescription("lsq-line", "lsq_line")> LsqLine
        ''' <summary>
        ''' MatchReference is 64, and Match_References below shares that value.
        ''' </summary>
        <TitanTableDescription("MatchReference")> MatchReference
        <TitanTableDescription("mull_rules")> MullRules
        ''' <summary>
        ''' PrGroup is 66, and PricingGroup below shares that value.
        ''' </summary>
        <TitanTableDescription("pr-group", "pr_group")> PrGroup
        <TitanTableDescription("pric-disc", "pric_disc")> PricDisc
        <TitanTableDescription("pricing")> Pricing
        <TitanTableDescription("ProductGroup")> ProductGroup
        <TitanTableDescription("ProductLine")> ProductLine
        <TitanTableDescription("ServicePartGroup")> ServicePartGroup
        <TitanTableDescription("sp-failure", "sp_failure")> SpFailure
        ''' <summary>
        ''' ValOverride is the last implicitly numbered member, at 73, since it sits 73 places after
        ''' NotSet. No member uses 74 through 999.
        ''' </summary>
        <TitanTableDescription("val-override", "val_override")> ValOverride
        ' Further names that the other parts use.
        HasBookCodes = 1000
        ''' <summary>
        ''' Match_References is an alias, not a new category: it equals MatchReference, so the two
        ''' compare as equal. Turning 64 back into a name with Enum.ToString or Enum.GetName may
        ''' give either spelling.
        ''' </summary>
        Match_References = MatchReference
        PriceVersion = JPriceVersion
        ''' <summary>
        ''' The members at the places that would be 1001, 1002 and 1004 in this run are aliases, so
        ''' those three numbers belong to no member.
        ''' </summary>
        IncidentProdGroup = 1003
        ''' <summary>
        ''' PricingGroup equals PrGroup (66), so it shares that table member's number and name
        ''' lookup behaves as for Match_References.
        ''' </summary>
        PricingGroup = PrGroup
        ''' <summary>
        ''' Generic through ProductGroupAttribute hold 1005 to 1008 in order. A member added after
        ''' the last one without a value would get 1009.
        ''' </summary>
        Generic = 1005
        GenericLocal = 1006
        GenericDescription = 1007
        ProductGroupAttribute = 1008
    End Enum

End Namespace
