CREATE SCHEMA IF NOT EXISTS dbo;
CREATE TABLE IF NOT EXISTS dbo."Business" ("BusinessId" serial PRIMARY KEY, "Name" varchar(200) NOT NULL);
