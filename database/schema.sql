-- The tables the suite's jobs read and write, in their plainest form (T-SQL).
-- The SQL Server stand-in (stubs/sqlserver) creates them in every catalog on first use.

create table med_shop_mast (
    MSM_DEFAULT int,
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
