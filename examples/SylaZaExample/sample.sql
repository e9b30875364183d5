-- Sample data for trying 002 (catalog RPOS7): edition 5, POS version 7.4, three pending patches.
delete from shop_mast;
insert into shop_mast (EDITION, DBPATH) values (5, 'C:\Patches');
delete from MED_SHOP_MAST where MSM_DEFAULT = 1;
insert into MED_SHOP_MAST (MSM_DEFAULT, MSM_RCVER) values (1, '7.4');
delete from NT_PATCHES_UPDATE;
insert into NT_PATCHES_UPDATE (NPU_CODE, NPU_REMARKS, NPU_STATUS, NPU_UPDATE_EXE_VERSION, NPU_PRODUCT_NAME, NPU_PRODUCT_URL) values (101, '1', '', '7.3', 'Patch 7.3', 'http://127.0.0.1/sam/7.3.zip');
insert into NT_PATCHES_UPDATE (NPU_CODE, NPU_REMARKS, NPU_STATUS, NPU_UPDATE_EXE_VERSION, NPU_PRODUCT_NAME, NPU_PRODUCT_URL) values (102, '1', 'P', '7.4', 'Patch 7.4', 'http://127.0.0.1/sam/7.4.zip');
insert into NT_PATCHES_UPDATE (NPU_CODE, NPU_REMARKS, NPU_STATUS, NPU_UPDATE_EXE_VERSION, NPU_PRODUCT_NAME, NPU_PRODUCT_URL) values (103, '1', 'P', '7.5', 'Patch 7.5', 'http://127.0.0.1/sam/7.5.zip')
