-- The tables the wizard loads, in the column order that it writes cleaned.txt (TIGER_01) and
-- fips.txt (FIPS55). Installing drops them first, so all existing data is lost.
DROP TABLE IF EXISTS TIGER_01;
GO
CREATE TABLE TIGER_01 (
    statefull varchar(10),
    arealat varchar(11),
    arealong varchar(11),
    areahr1 varchar(11),
    areahr2 varchar(11),
    latitude1 varchar(11),
    longitude1 varchar(11),
    latitude2 varchar(11),
    longitude2 varchar(11),
    zipcode varchar(5),
    zip3 varchar(3),
    street varchar(30),
    roadtype varchar(4),
    direction varchar(2),
    fips varchar(2),
    hral varchar(5),
    addfrom varchar(5),
    countyfips varchar(5),
    tlid varchar(10)
);
GO
DROP TABLE IF EXISTS FIPS55;
GO
CREATE TABLE FIPS55 (
    state_abbr varchar(2),
    state_fips varchar(5),
    county_fips varchar(2),
    class_code varchar(2),
    placename varchar(52),
    fips_status varchar(3),
    last_update varchar(22),
    zip_code varchar(5),
    zipsort varchar(2)
);
GO
