-- SQL Server stand-in (stubs/SqlServer): the login role, the databases, the functions and operators
-- that answer TablesSearch's T-SQL in PostgreSQL, and a small sample. Loaded once by start.sh with
-- psql as the postgres user.
\set ON_ERROR_STOP on
CREATE ROLE tsuser LOGIN PASSWORD 'tspass';
CREATE DATABASE sales OWNER tsuser ENCODING 'UTF8' TEMPLATE template0;
CREATE DATABASE tslog OWNER tsuser ENCODING 'UTF8' TEMPLATE template0;

-- The setup, the same in every database: what SQL Server has and PostgreSQL lacks.
\connect sales
SET ROLE tsuser;
\ir setup.sql

CREATE TABLE sales (
    id         integer PRIMARY KEY,
    item_code  varchar(10) NOT NULL,
    item_name  nvarchar,
    sold_at    timestamp(3),
    ship_ymd   integer,
    due_date   char(10),
    order_ymd  char(6),
    bill_ymd   char(8),
    amount     numeric(10,2),
    sold_time  time(0),
    paid       boolean,
    sold_on    date,
    rate       double precision,
    note       text
);
-- 36 rows, one every 17 days from 2023-01-27 to 2024-09-14: several months in two fiscal years.
INSERT INTO sales
SELECT i,
       lpad(i::text, 5, '0'),
       (ARRAY['りんご', 'みかん', 'ぶどう', 'もも', 'なし'])[i % 5 + 1],
       timestamp '2023-01-10 09:15:00' + i * interval '17 days' + i * interval '37 minutes',
       to_char(date '2023-01-12' + i * 17, 'YYYYMMDD')::integer,
       to_char(date '2023-01-14' + i * 17, 'YYYY/MM/DD'),
       to_char(date '2023-01-16' + i * 17, 'YYMMDD'),
       to_char(date '2023-01-18' + i * 17, 'YY/MM/DD'),
       CASE WHEN i % 9 = 0 THEN NULL ELSE round((i * 123.45) % 1000, 2) END,
       time '08:00' + i * interval '13 minutes',
       CASE WHEN i % 10 = 0 THEN NULL ELSE i % 3 = 0 END,
       date '2023-01-10' + i * 17,
       i / 8.0,
       CASE WHEN i % 4 = 0 THEN NULL ELSE '備考' || i END
FROM generate_series(1, 36) AS i;

CREATE TABLE customers (
    customer_id integer PRIMARY KEY,
    name        nvarchar NOT NULL,
    region      varchar(20),
    logo        bytea
);
INSERT INTO customers VALUES (1, '山田商店', '関東', NULL), (2, '鈴木物産', '関西', NULL), (3, '佐藤食品', NULL, NULL),
                             (4, '田中商事, 本店', '九州', '\x89504e47');

CREATE VIEW sales_view AS SELECT id, item_name, sold_at, amount, sold_on AS "sold on" FROM sales WHERE paid;

\connect tslog
SET ROLE tsuser;
\ir setup.sql
CREATE TABLE operation_log (
    操作日時   timestamp(3),
    画面       varchar(100),
    コントロール varchar(100),
    MACROS_ID  varchar(50),
    マシン名   varchar(100),
    Windows_ID varchar(100)
);
