-- The tables the suite's jobs read and write, in their plainest form (T-SQL).
-- The SQL Server stand-in (stubs/sqlserver) creates them in every catalog on first use.

create table med_shop_mast (
    MSM_DEFAULT int,
    MSM_CUSTOMERID varchar(50),
    MSM_RAD_LIC_NO varchar(50),
    MSM_RCVER varchar(20),
    EDITION int
);

create table addon_saas_config (
    addon_prod_code int,
    addon_service_user_id varchar(100),
    addon_passcode varchar(100)
);

-- 002 patch classification
create table shop_mast (
    EDITION int,
    DBPATH varchar(260)
);

create table NT_PATCHES_UPDATE (
    NPU_CODE int,
    NPU_REMARKS varchar(10),
    NPU_STATUS varchar(1),
    NPU_PROCESS_STATUS varchar(10),
    NPU_PROCESS_REMARKS varchar(100),
    NPU_SAVETO varchar(260),
    NPU_UPDATE_VERSION varchar(20),
    NPU_UPDATE_EXE_VERSION varchar(20),
    NPU_PRODUCT_URL varchar(260),
    NPU_PRODUCT_NAME varchar(100),
    NPU_SPACK_HASH varchar(100),
    NPU_HQVERSION varchar(20),
    NPU_PATCH_SOURCE varchar(50)
);

create table med_notify_trans (
    mnt_name varchar(100),
    mnt_value varchar(100),
    mnt_status varchar(1)
);

-- 003 Jio Money (columns read by position), 003/004/008 payment history
create table JIO_INTG_DTL (
    mid varchar(50), tid varchar(50), counter_name varchar(50), mac_id varchar(50), token varchar(50),
    merchant_name varchar(50), super_merchant_id varchar(50), mcc_code varchar(50), business_name varchar(50),
    tip_permission varchar(50), tip_percent varchar(50), notification_number varchar(50), issue_refund varchar(50)
);

create table MED_DIGITAL_TRAN_HISTORY (
    MDTH_TSID int identity(1,1),
    MDTH_VENDOR_CODE int,
    MDTH_CTR_CODE varchar(50),
    MDTH_TRAN_DATETIME datetime,
    MDTH_PAY_TYPE varchar(50),
    MDTH_TXNID varchar(100),
    MDTH_REF_NO varchar(50),
    MDTH_TRAN_AMOUNT decimal(18,2),
    MDTH_TRAN_STATUS int,
    MDTH_TRAN_RESPONSE varchar(max),
    MDTH_POS_TRAN_STATUS varchar(1),
    MDTH_RESPONSE_ID int,
    MDTH_REFUND_USER varchar(50),
    MDTH_REFUND_DTTIME datetime
);

-- payConnect add-ons' settings per vendor and counter (003, 004, 008)
create table MED_ADDON_PAYMENT_INFO (
    MAPI_VENDOR_CODE int,
    MAPI_COUNTER_CODE varchar(50),
    MAPI_CONFIG_NAME varchar(50),
    MAPI_CONFIG_VALUE varchar(500)
);

-- add-on licences per user (product 712: Finja) and the users mapped to add-ons
create table med_addon_lic_user_dtl (
    user_name varchar(50),
    prod_code int,
    active int
);

create view VU_ADDON_USERMAP as select user_name as Name, prod_code as addonproductcode from med_addon_lic_user_dtl;

-- 004 Finja transactions, confirmed (FTD_STATUS '0') from outside the POS
create table FINJA_TXN_DTL (
    FTD_TID varchar(50),
    FTD_TXNCODE varchar(50),
    FTD_STATUS varchar(20),
    FTD_TXN_DESC varchar(200)
);

-- 008 Mosambee terminals (read by the status window)
create table mosambee_terminal (
    terminal_id varchar(50),
    counter_name varchar(50)
);

-- 009 regional-language editors (timestamp columns are SQL Server row versions)
create table med_lang_locid (
    mll_locale_id nvarchar(20),
    mll_lang_name nvarchar(100),
    mll_installed int default 0,
    mll_default_menu int default 0,
    mll_default_printing int default 0,
    mll_font nvarchar(100),
    mll_keyboard_path nvarchar(260)
);

create table med_unicode_numbers (
    mun_reg_language nvarchar(20),
    mun_number nvarchar(1),
    mun_unicode_number nvarchar(10)
);

create table med_item_hdr (
    mih_item_code int,
    mih_item_name nvarchar(200),
    mih_edit_date datetime,
    ts datetime default getdate(),
    timestamp timestamp
);

create table promas (
    pcode int,
    name nvarchar(200),
    CREATEDT datetime default getdate(),
    timestamp timestamp
);

create table med_unicode_item_hdr (
    muih_item_code int,
    muih_med_item_name nvarchar(200),
    muih_unicode_item_name nvarchar(400),
    muih_item_hexa_code nvarchar(max),
    muih_unicode_language nvarchar(100)
);

create table rsm_menu_master (
    rsm_menu_id int,
    rsm_menu_name nvarchar(100),
    rsm_menu_sep int default 0
);

create table rsm_unicode_menu_master (
    rumm_unicode_identity int identity(1,1) primary key,
    rumm_unicode_id int,
    rumm_rsm_menu nvarchar(100),
    rumm_unicode_menu nvarchar(200),
    rumm_unicode_8format nvarchar(max),
    rumm_hexa_code nvarchar(max),
    rumm_unicode_language nvarchar(100)
);

create table med_company (
    mc_id int,
    mc_name nvarchar(200),
    timestamp timestamp
);

create table COMPANYMAST (
    CMPCODE int,
    CNAME nvarchar(200),
    timestamp timestamp
);

create table med_unicode_company_mast (
    mucm_company_code int,
    mucm_company_name nvarchar(200),
    mucm_reg_company_name nvarchar(400),
    mucm_hex_value nvarchar(max),
    mucm_unicode_language nvarchar(100)
);

create table med_seq_mast (
    msqm_tran_slno int,
    msqm_tran_date datetime,
    msqm_tran_year int,
    msqm_tran_tag nvarchar(20),
    msqm_tran_type nvarchar(20),
    msqm_compid int,
    msqm_diviid int
);

create table rsm_employee_master (
    rem_emp_code int,
    rem_nativ_lang nvarchar(100)
);

-- 009 customer master
create table med_config (
    mc_screencode int,
    mc_KeyValue int,
    mc_Value int
);

create table Custom_Master_Attributes (
    Mst_Fk int,
    col_index int,
    col_name nvarchar(100),
    col_caption nvarchar(100),
    col_listcol nvarchar(100)
);

create table med_area_code (
    mac_code int,
    mac_name nvarchar(100)
);

create table med_customer_mast (
    mcm_cust_code int,
    mcm_cust_name nvarchar(200),
    mcm_cust_addr1 nvarchar(200),
    mcm_cust_addr2 nvarchar(200),
    mcm_cust_addr3 nvarchar(200),
    mcm_addr3 nvarchar(200),
    mcm_place nvarchar(100),
    mcm_area_code int,
    mcm_created_dt_time datetime default getdate(),
    mcm_updated_dt_time datetime default getdate(),
    mcm_add_date datetime default getdate(),
    mcm_edit_date datetime default getdate()
);

create table AREA (
    ACODE int,
    NAME nvarchar(100),
    AreaType nvarchar(1)
);

create table ACMAS (
    CODE int,
    NAME nvarchar(200),
    STREET nvarchar(200),
    ADS nvarchar(200),
    PLACE nvarchar(100),
    AREA int
);

create table med_unicode_cust_master (
    mucm_cust_code int,
    mucm_cust_name nvarchar(400),
    mucm_cust_addr1 nvarchar(400),
    mucm_cust_addr2 nvarchar(400),
    mucm_cust_addr3 nvarchar(400),
    mucm_cust_area nvarchar(200),
    mucm_cust_place nvarchar(200)
);

-- 009 EasyPrint profiles and their regional captions
create table ppt_profile_mast (
    profileid int,
    profile_name nvarchar(100)
);

create table ppt_profile_fields (
    profileid int,
    fieldautoid int,
    field_caption nvarchar(200)
);

create table ppt_unicode_caption (
    profileid int,
    fieldautoid int,
    unicode_col_name nvarchar(400),
    unicode_8format nvarchar(max),
    hexa_code nvarchar(max),
    unicode_lang_name nvarchar(100)
);

-- 007 margin setting: one margin per item group
create table med_margin_setting (
    mms_group_code int,
    mms_group_name nvarchar(100),
    mms_margin decimal(9,2)
);
