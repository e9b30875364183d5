-- Sample data for the 009 editors and its start (customer 4408); load with
--   mono stubs/install/bin/Debug/Install.exe --sql medishopdb examples/EvleRexExample/sample.sql
insert into med_lang_locid (mll_locale_id, mll_lang_name, mll_installed, mll_default_menu, mll_default_printing, mll_font, mll_keyboard_path) values ('ta-IN', 'Tamil', 1, 1, 1, 'DejaVu Sans', '');
insert into med_lang_locid (mll_locale_id, mll_lang_name, mll_installed, mll_default_menu, mll_default_printing) values ('hi-IN', 'Hindi', 0, 0, 0);
insert into med_unicode_numbers (mun_reg_language, mun_number, mun_unicode_number) values ('ta-IN', '0', N'௦'), ('ta-IN', '1', N'௧'), ('ta-IN', '2', N'௨'), ('ta-IN', '3', N'௩'), ('ta-IN', '4', N'௪'), ('ta-IN', '5', N'௫'), ('ta-IN', '6', N'௬'), ('ta-IN', '7', N'௭'), ('ta-IN', '8', N'௮'), ('ta-IN', '9', N'௯');
insert into med_item_hdr (mih_item_code, mih_item_name, mih_edit_date) values (101, 'Paracetamol 500', getdate()), (102, 'Cough Syrup', getdate());
insert into rsm_menu_master (rsm_menu_id, rsm_menu_name, rsm_menu_sep) values (1, '&Sales', 0), (2, '&Purchase', 0), (3, '-', 1);
insert into med_company (mc_id, mc_name) values (11, 'Sun Pharma'), (12, 'Cipla');
insert into med_area_code (mac_code, mac_name) values (1, 'Central');
insert into med_customer_mast (mcm_cust_code, mcm_cust_name, mcm_cust_addr1, mcm_cust_addr2, mcm_addr3, mcm_place, mcm_area_code) values (4408, 'Ravi Kumar', '12 Gandhi Road', 'Near Bus Stand', 'Block B', 'Madurai', 1), (4409, 'Anita Das', '3 Lake View', '', '', 'Chennai', 1);
insert into Custom_Master_Attributes (Mst_Fk, col_index, col_name, col_caption, col_listcol) values (3, 1, 'mcm_cust_code', 'Code', ''), (3, 2, 'mcm_cust_name', 'Name', ''), (3, 3, 'mcm_cust_addr1', 'Address 1', ''), (3, 4, 'mcm_cust_addr2', 'Address 2', ''), (3, 5, 'mcm_addr3', 'Address 3', ''), (3, 6, 'mcm_place', 'Place', ''), (3, 7, 'mcm_area_code', 'Area', 'mac_name');
insert into ppt_profile_mast (profileid, profile_name) values (7, 'Sales invoice');
insert into ppt_profile_fields (profileid, fieldautoid, field_caption) values (7, 1, 'Bill No'), (7, 2, 'Customer'), (7, 3, 'Total');
