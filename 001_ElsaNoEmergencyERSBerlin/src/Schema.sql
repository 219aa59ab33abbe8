-- The tracking database that the sign-in writes to (Login.vb).
CREATE DATABASE IF NOT EXISTS emergency;

CREATE TABLE IF NOT EXISTS emergency.login_tracking (
  User VARCHAR(255) NOT NULL PRIMARY KEY,
  IP VARCHAR(64) NOT NULL,
  lastseen DATETIME NOT NULL
);
