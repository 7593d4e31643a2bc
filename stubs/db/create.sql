-- Stand-in for the chain's databases, for runs and tests on this machine.
-- Creates the login role "IDSA" and the empty databases "BHQ" (headquarters) and st_s01, st_s02
-- (stores, named by store.compno), all owned by IDSA, UTF8, collation C (text sorts by code point).
-- Run as superuser on database postgres (load.sh does); existing databases are dropped first.
-- The role is kept when it exists: other databases on the machine may hold objects it owns.
drop database if exists "BHQ" with (force);
drop database if exists st_s01 with (force);
drop database if exists st_s02 with (force);
do $$ begin
  if not exists (select from pg_roles where rolname = 'IDSA') then create role "IDSA" login; end if;
end $$;
alter role "IDSA" login;
create database "BHQ" owner "IDSA" template template0 encoding 'UTF8' lc_collate 'C' lc_ctype 'C';
create database st_s01 owner "IDSA" template template0 encoding 'UTF8' lc_collate 'C' lc_ctype 'C';
create database st_s02 owner "IDSA" template template0 encoding 'UTF8' lc_collate 'C' lc_ctype 'C';
