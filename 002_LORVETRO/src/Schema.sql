-- The tables that LORVETRO's own SQL reads and writes (ApplicationInformation, ExceptionAnalyseDialog).
CREATE TABLE IF NOT EXISTS Application (
  ApplicationName VARCHAR(255) NOT NULL PRIMARY KEY,
  Version VARCHAR(64) NOT NULL,
  File VARCHAR(1024) NOT NULL
);

CREATE TABLE IF NOT EXISTS Counter (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  Value INT NOT NULL,
  ApplicationName VARCHAR(255) NOT NULL
);

-- Applications: "+" or names joined by the degree sign; Condition: "Exception<text>" or "Version:<version>";
-- Action: "", "Link:<url>", "Run:<program>" or "Download:<url>".
CREATE TABLE IF NOT EXISTS Ocelot_Exception_Analyzer (
  Applications VARCHAR(1024) NOT NULL,
  `Condition` VARCHAR(1024) NOT NULL,
  Action VARCHAR(1024) NOT NULL,
  TitleDE VARCHAR(255) NOT NULL,
  TextDE TEXT NOT NULL,
  TitleEN VARCHAR(255) NOT NULL,
  TextEN TEXT NOT NULL
);

CREATE TABLE IF NOT EXISTS Ocelot_Exception_SupportIDs (
  ID INT AUTO_INCREMENT PRIMARY KEY,
  ApplicationName VARCHAR(255) NOT NULL,
  Message TEXT NOT NULL
);
