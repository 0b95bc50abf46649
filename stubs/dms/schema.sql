-- Stands in for the DMS database on DB2: the tables and columns that SIPS reads through ODBC
-- (PublicClass_VALSANEX), created in PostgreSQL. Names are unquoted, so the upper-case names in
-- the SIPS queries fold to these. No data: the tests write their own.

create table TM_STORAGE_POSITION (
    STORAGE_POSITION_CODE varchar(30),
    STORAGE_CODE varchar(30),
    STORAGE_POSITION_NAME varchar(100)
);

create table TM_PART_STOCK (
    STORAGE_POSITION_CODE varchar(30),
    PART_NO varchar(30),
    PART_NAME varchar(100),
    SPELL_CODE varchar(50),
    SALE_PRICE decimal(18,2)
);

create table TT_PART_BUY (
    STOCK_IN_NO varchar(30),
    PROVIDER_CODE varchar(30),
    PROVIDER_NAME varchar(100),
    TAX decimal(18,2),
    IS_FINISHED varchar(10),
    TOTAL_AMOUNT decimal(18,2),
    BEFORE_TAX_AMOUNT decimal(18,2),
    FINISHED_DATE timestamp
);

create table TT_PART_BUY_ITEM (
    STOCK_IN_NO varchar(30),
    STORAGE_POSITION_CODE varchar(30),
    PART_NO varchar(30),
    PART_NAME varchar(100),
    IN_QUANTITY decimal(18,2),
    IN_PRICE decimal(18,2),
    IN_AMOUNT decimal(18,2),
    IN_PRICE_TAXED decimal(18,2),
    IN_AMOUNT_TAXED decimal(18,2),
    UNIT_CODE varchar(20),
    REAL_STORAGE_POSITION varchar(30),
    BILL_NO varchar(50)
);

create table TT_REPAIR_ORDER (
    RO_NO varchar(30),
    RO_REPAIR_TYPE_NAME varchar(50),
    RO_CREATE_DATE timestamp,
    END_TIME_SUPPOSED timestamp,
    OWNER_NO varchar(30),
    OWNER_NAME varchar(100),
    VIN varchar(30),
    ENGINE_NO varchar(30),
    MODEL_CODE varchar(30),
    LICENSE varchar(20),
    TOTAL_MILEAGE decimal(18,2),
    DELIVERER varchar(50),
    DELIVERER_PHONE varchar(30),
    DELIVERER_MOBILE varchar(30),
    COMPLETE_TAG varchar(10),
    COMPLETE_TIME timestamp,
    LABOUR_PRICE decimal(18,2),
    LABOUR_AMOUNT decimal(18,2),
    REPAIR_PART_AMOUNT decimal(18,2),
    SALES_PART_AMOUNT decimal(18,2),
    REPAIR_AMOUNT decimal(18,2),
    MEMBER_NO varchar(30),
    RO_TROUBLE_DESC varchar(200),
    CHECK_RESULT varchar(200),
    PRE_JUDGE varchar(200),
    CHECK_CODE varchar(10),
    VOUCHER_TYPE varchar(10),
    RO_STATUS varchar(10),
    SERVICE_ADVISOR varchar(30),
    MAKE_UNABLE_REASON varchar(200)
);

create table TM_OWNER (
    OWNER_NO varchar(30),
    CONTACTOR_NAME varchar(50),
    MOBILE varchar(30),
    OWNER_SPELL varchar(50),
    CONTACTOR_ADDRESS varchar(200)
);

create table CM503 (
    MODEL varchar(30),
    DESCI varchar(100)
);

create table TM_VEHICLE (
    VIN varchar(30),
    SALES_DATE timestamp,
    LICENSE_DATE timestamp,
    FOUND_DATE timestamp,
    BUSINESS_KIND varchar(10)
);

create table TM_SYSTEM_STATUS (
    STATUS_CODE varchar(10),
    STATUS_DESC varchar(50)
);

create table TM_EMPLOYEE (
    EMPLOYEE_NO varchar(30),
    EMPLOYEE_NAME varchar(50)
);

create table TT_RO_LABOUR (
    RO_NO varchar(30),
    CHARGE_PARTITION_CODE varchar(10),
    LABOUR_PRICE decimal(18,2),
    LABOUR_CODE varchar(30),
    LABOUR_NAME varchar(100),
    ASSIGN_LABOUR_HOUR decimal(18,2),
    STD_LABOUR_HOUR decimal(18,2),
    LABOUR_AMOUNT decimal(18,2)
);

create table TT_RO_REPAIR_PART (
    RO_NO varchar(30),
    STORAGE_POSITION_CODE varchar(30),
    PART_NO varchar(30),
    PART_NAME varchar(100),
    CHARGE_PARTITION_CODE varchar(10),
    PART_QUANTITY decimal(18,2),
    PART_COST_PRICE decimal(18,2),
    PART_COST_AMOUNT decimal(18,2),
    PART_SALES_PRICE decimal(18,2),
    PART_SALES_AMOUNT decimal(18,2),
    REAL_STORAGE_POSITION varchar(30),
    STOCK_QUANTITY decimal(18,2),
    ITEM_ID int
);

create table TM_REPAIR_TYPE (
    REPAIR_TYPE_CODE varchar(10),
    REPAIR_TYPE_NAME varchar(50),
    R_TYPE_GROUP_CODE varchar(10)
);

create table TM_BRAND (
    BRAND_CODE varchar(10),
    BRAND_NAME varchar(50)
);

create table TM_SERIES (
    SERIES_CODE varchar(10),
    SERIES_NAME varchar(50),
    BRAND_CODE varchar(10)
);

create table TM_MODEL (
    MODEL_CODE varchar(30),
    MODEL_NAME varchar(100),
    SERIES_CODE varchar(10),
    BRAND_CODE varchar(10)
);

create table TT_SALES_PART_ITEM (
    SALES_PART_NO varchar(30),
    STORAGE_POSITION_CODE varchar(30),
    PART_NO varchar(30),
    PART_NAME varchar(100),
    PART_QUANTITY decimal(18,2),
    PART_COST_PRICE decimal(18,2),
    PART_SALES_PRICE decimal(18,2),
    PART_COST_AMOUNT decimal(18,2),
    PART_SALES_AMOUNT decimal(18,2),
    ITEM_ID int,
    SENDER varchar(50),
    REAL_STORAGE_POSITION varchar(30)
);
