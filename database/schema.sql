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
