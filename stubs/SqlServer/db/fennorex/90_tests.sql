-- SQL Server stand-in: test-only objects for 002_DalreLinLive/tests (SqlSvrTests), not called by the program.

-- Echoes one value of each type the program sends.
CREATE FUNCTION dbo.Test_spTypes_Echo(txt text, num int, sml smallint, big bigint, tiny smallint, flag boolean,
                                      dt timestamp, amt numeric, dbl double precision, bin bytea, memo text)
RETURNS TABLE (r_txt text, r_num int, r_sml smallint, r_big bigint, r_tiny smallint, r_flag boolean,
               r_dt timestamp, r_amt numeric, r_dbl double precision, r_bin bytea, r_memo text, r_null text)
LANGUAGE sql AS $$ SELECT $1, $2, $3, $4, $5, $6, $7, $8, $9, $10, $11, NULL::text $$;

-- Inserts a row, then fails when asked: the transaction test.
CREATE TABLE dbo.Test_tblTrans (ID text);
CREATE FUNCTION dbo.Test_spTrans_Add(id text, fail boolean) RETURNS void LANGUAGE plpgsql AS $$
BEGIN
    INSERT INTO dbo.Test_tblTrans VALUES (Test_spTrans_Add.id);
    IF fail THEN
        RAISE EXCEPTION 'Test_spTrans_Add failed for %', Test_spTrans_Add.id;
    END IF;
END $$;
