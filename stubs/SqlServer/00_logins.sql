-- Stand-in for the Miridor SQL Server database (stubs/SqlServer): the databases that stand for the
-- login database and the schemas, and the logins. DbHelper (003) tries av<user> (the Windows user,
-- lower-cased: start.sh puts the user running the programs in place of @@AVUSER@@), then avcondb,
-- with the passwords written in DbHelper. sa is the administrator that tests and tries use to make
-- their data.
-- The anonymous accounts that a new MariaDB has would take the place of these logins.
DELETE FROM mysql.global_priv WHERE User = '';
FLUSH PRIVILEGES;
CREATE DATABASE IF NOT EXISTS miridor;
CREATE DATABASE IF NOT EXISTS dbo;
CREATE DATABASE IF NOT EXISTS pelsavan;
CREATE DATABASE IF NOT EXISTS miridorsync;

CREATE USER IF NOT EXISTS 'sa'@'%' IDENTIFIED BY 'Miridor-sa-1';
GRANT ALL PRIVILEGES ON *.* TO 'sa'@'%' WITH GRANT OPTION;
CREATE USER IF NOT EXISTS 'avcondb'@'%' IDENTIFIED BY '<db-service-password>';
CREATE USER IF NOT EXISTS '@@AVUSER@@'@'%' IDENTIFIED BY '<db-user-password>';
GRANT SELECT ON miridor.* TO 'avcondb'@'%', '@@AVUSER@@'@'%';
GRANT SELECT, INSERT, UPDATE, DELETE, EXECUTE ON dbo.* TO 'avcondb'@'%', '@@AVUSER@@'@'%';
GRANT SELECT, INSERT, UPDATE, DELETE, EXECUTE ON pelsavan.* TO 'avcondb'@'%', '@@AVUSER@@'@'%';
GRANT SELECT, INSERT, UPDATE, DELETE, EXECUTE ON miridorsync.* TO 'avcondb'@'%', '@@AVUSER@@'@'%';
