-- Stand-in for the existing database that this node joins: the table that the page's Test Connection counts.
CREATE TABLE IF NOT EXISTS SystemSettings (
    SettingID serial PRIMARY KEY
);
