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
