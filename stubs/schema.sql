-- Stand-in for the MikeURBAN result database (an Access .mdb): the plainest schema, with just the
-- tables and columns that the program names. stubs/setup.sh makes a SQLite file from it.
CREATE TABLE mw_Project (UnitsNo INTEGER);
CREATE TABLE m_CFGVersion (Major_Version INTEGER, Minor_Version INTEGER, Release INTEGER, Build INTEGER);
CREATE TABLE mw_ResNode (OBJECTID INTEGER, MUID TEXT, Demand REAL, Pressure REAL, Grade REAL, Elev REAL, Chemical REAL,
    Demand_Max REAL, Pressure_Max REAL, Grade_Max REAL, Chemical_Max REAL,
    Demand_Min REAL, Pressure_Min REAL, Grade_Min REAL, Chemical_Min REAL,
    Demand_Avg REAL, Pressure_Avg REAL, Grade_Avg REAL, Chemical_Avg REAL, TStep INTEGER);
CREATE TABLE mw_ResLink (OBJECTID INTEGER, MUID TEXT, LinkType INTEGER, Diameter REAL, L REAL,
    Flow REAL, Velocity REAL, Headloss1000 REAL, Flow_Max REAL, Velocity_Max REAL, Headloss1000_Max REAL,
    Flow_Min REAL, Velocity_Min REAL, Headloss1000_Min REAL, Flow_Avg REAL, Velocity_Avg REAL, Headloss1000_Avg REAL,
    TStep INTEGER);
CREATE TABLE mw_ResPump (OBJECTID INTEGER, MUID TEXT);
