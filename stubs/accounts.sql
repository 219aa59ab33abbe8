-- Stand-in MariaDB set-up: the databases and the accounts that the code's connection strings name.
CREATE DATABASE IF NOT EXISTS `FT.Ocelot`;
CREATE DATABASE IF NOT EXISTS `FT.Ocelot.Mirror`;
CREATE USER IF NOT EXISTS '<db-user>'@'localhost' IDENTIFIED BY '<db-password>';
CREATE USER IF NOT EXISTS '<db-user>'@'127.0.0.1' IDENTIFIED BY '<db-password>';
GRANT ALL ON `FT.Ocelot`.* TO '<db-user>'@'localhost', '<db-user>'@'127.0.0.1';
GRANT ALL ON `FT.Ocelot.Mirror`.* TO '<db-user>'@'localhost', '<db-user>'@'127.0.0.1';
CREATE USER IF NOT EXISTS 'tracking-db.example'@'localhost' IDENTIFIED BY '<DB_PASSWORD>';
CREATE USER IF NOT EXISTS 'tracking-db.example'@'127.0.0.1' IDENTIFIED BY '<DB_PASSWORD>';
CREATE USER IF NOT EXISTS '192.168.140.10'@'localhost' IDENTIFIED BY '<DB_PASSWORD>';
CREATE USER IF NOT EXISTS '192.168.140.10'@'127.0.0.1' IDENTIFIED BY '<DB_PASSWORD>';
GRANT ALL ON emergency.* TO 'tracking-db.example'@'localhost', 'tracking-db.example'@'127.0.0.1';
GRANT SELECT ON emergency.* TO '192.168.140.10'@'localhost', '192.168.140.10'@'127.0.0.1';
