-- MT2540 on PostgreSQL 15 + orafce: every table and column that the program's SQL and the
-- stand-ins read. Dates are yyyymmdd numbers (numeric(8,0)); 0 means none.
-- Load into a database whose search_path is public,oracle (scripts/db.sh).

CREATE EXTENSION IF NOT EXISTS orafce;

-- Oracle's TO_DATE(<NUMBER>,'YYYYMMDD') converts the number to text first.
CREATE FUNCTION public.to_date(numeric, text) RETURNS date
    LANGUAGE sql STABLE STRICT
    AS $$ SELECT pg_catalog.to_date($1::text, $2) $$;

-- Masters ---------------------------------------------------------------------------------------

CREATE TABLE systm (                      -- system master
    kaisya   numeric(4,0) PRIMARY KEY,
    hasu     numeric(2,0),                -- rounding
    hajime   numeric(2,0),                -- first month of the fiscal year
    sime     numeric(2,0)                 -- closing day
);

CREATE TABLE message (                    -- message texts
    cd1      numeric(4,0),
    cd2      numeric(4,0),
    msg1     varchar(200),
    PRIMARY KEY (cd1, cd2)
);

CREATE TABLE sname (                      -- name master: MAIN 8 colour, 6 size, 999 options
    kaisya   numeric(4,0),
    main     numeric(4,0),
    sub      numeric(6,0),
    nm       varchar(40),
    value1   numeric(15,4),
    value2   numeric(15,4),
    PRIMARY KEY (kaisya, main, sub)
);

CREATE TABLE tenpo (                      -- stores
    kaisya   numeric(4,0),
    cd       numeric(6,0),
    nm       varchar(40),
    PRIMARY KEY (kaisya, cd)
);

CREATE TABLE bumon (                      -- departments
    kaisya   numeric(4,0),
    cd       numeric(6,0),
    nm       varchar(40),
    zkubn    numeric(2,0),                -- extension class; 2 is left out under option 999/97
    PRIMARY KEY (kaisya, cd)
);

CREATE TABLE maker (
    kaisya   numeric(4,0),
    cd       numeric(6,0),
    nm       varchar(40),
    PRIMARY KEY (kaisya, cd)
);

CREATE TABLE siire (                      -- suppliers
    kaisya   numeric(4,0),
    cd       numeric(6,0),
    nm       varchar(40),
    PRIMARY KEY (kaisya, cd)
);

CREATE TABLE kisetu (                     -- seasons
    kaisya   numeric(4,0),
    cd       numeric(6,0),
    nm       varchar(40),
    PRIMARY KEY (kaisya, cd)
);

CREATE TABLE class (
    kaisya   numeric(4,0),
    cd       numeric(6,0),
    nm       varchar(40),
    PRIMARY KEY (kaisya, cd)
);

CREATE TABLE bunri (                      -- classification
    kaisya   numeric(4,0),
    cd       numeric(6,0),
    nm       varchar(40),
    PRIMARY KEY (kaisya, cd)
);

CREATE TABLE tanto (                      -- staff
    kaisya   numeric(4,0),
    cd       numeric(6,0),
    nm       varchar(40),
    PRIMARY KEY (kaisya, cd)
);

CREATE TABLE hinban (                     -- item numbers
    kaisya   numeric(4,0),
    maker    numeric(6,0),
    hinban   varchar(20),
    nm       varchar(40),
    PRIMARY KEY (kaisya, maker, hinban)
);

CREATE TABLE syohn (                      -- products; TENPO 0 when the store lock is on
    kaisya   numeric(4,0),
    tenpo    numeric(6,0),
    cd       numeric(13,0),               -- JAN
    ssdate   numeric(8,0),                -- introduction date
    hinban   varchar(20),
    nm       varchar(40),
    dkin     numeric(13,0),               -- unit cost
    ukin     numeric(13,0),               -- unit retail price
    color    varchar(20),
    ssize    varchar(20),
    colono   numeric(6,0),
    sizeno   numeric(6,0),
    maker    numeric(6,0),
    siire    numeric(6,0),
    bumon    numeric(6,0),
    kisetu   numeric(6,0),
    tanto    numeric(6,0),
    class    numeric(6,0),
    repot    numeric(6,0),
    PRIMARY KEY (kaisya, tenpo, cd)
);

-- Transactions ----------------------------------------------------------------------------------

CREATE TABLE urtzm (                      -- sales
    kaisya   numeric(4,0),
    tenpo    numeric(6,0),
    jan      numeric(13,0),
    s_date   numeric(8,0),
    deldate  numeric(8,0) DEFAULT 0,
    kubn     numeric(3,0),
    kosu     numeric(9,0),
    dkei     numeric(13,0),               -- cost amount
    urkei    numeric(13,0),               -- sales amount
    ukei     numeric(13,0),               -- retail-price amount
    maker    numeric(6,0),
    siire    numeric(6,0),
    kisetu   numeric(6,0),
    bumon    numeric(6,0),
    hinban   varchar(20)
);
CREATE INDEX urtzm_key ON urtzm (kaisya, tenpo, jan, s_date);

CREATE TABLE sitzm (                      -- purchases
    kaisya   numeric(4,0),
    tenpo    numeric(6,0),
    jan      numeric(13,0),
    s_date   numeric(8,0),
    deldate  numeric(8,0) DEFAULT 0,
    kubn     numeric(3,0),
    kosu     numeric(9,0),
    dkei     numeric(13,0),
    ukei     numeric(13,0),
    maker    numeric(6,0),
    siire    numeric(6,0),
    kisetu   numeric(6,0),
    bumon    numeric(6,0),
    hinban   varchar(20)
);
CREATE INDEX sitzm_key ON sitzm (kaisya, tenpo, jan, s_date);

CREATE TABLE idotz (                      -- transfers between stores, signed
    kaisya   numeric(4,0),
    tenpo    numeric(6,0),
    jan      numeric(13,0),
    s_date   numeric(8,0),
    deldate  numeric(8,0) DEFAULT 0,
    kubn     numeric(3,0),
    kosu     numeric(9,0),
    dkei     numeric(13,0),
    ukei     numeric(13,0),
    maker    numeric(6,0),
    siire    numeric(6,0),
    kisetu   numeric(6,0),
    bumon    numeric(6,0),
    hinban   varchar(20)
);
CREATE INDEX idotz_key ON idotz (kaisya, tenpo, jan, s_date);

CREATE TABLE tanri (                      -- stocktakes per store
    kaisya   numeric(4,0),
    cd       numeric(6,0),                -- store
    tan_date numeric(8,0),
    deldate  numeric(8,0) DEFAULT 0,
    PRIMARY KEY (kaisya, cd, tan_date)
);

CREATE TABLE zaitz (                      -- stock balance at a stocktake (S_DATE 0: opening)
    kaisya   numeric(4,0),
    tenpo    numeric(6,0),
    jan      numeric(13,0),
    s_date   numeric(8,0),
    deldate  numeric(8,0) DEFAULT 0,
    takosu   numeric(9,0),
    tadkei   numeric(13,0),
    taukei   numeric(13,0),
    kisetu   numeric(6,0),
    bumon    numeric(6,0),
    hinban   varchar(20),
    PRIMARY KEY (kaisya, tenpo, jan, s_date)
);

CREATE TABLE baihen_zaihyo (              -- retail price changes
    kaisya      numeric(4,0),
    tenpo       numeric(6,0),
    jan         numeric(13,0),
    s_date      numeric(8,0),
    tekiyo_flag numeric(1,0),             -- 1 = applied
    old_ukin    numeric(13,0),
    ukin        numeric(13,0),
    PRIMARY KEY (kaisya, tenpo, jan, s_date)
);
