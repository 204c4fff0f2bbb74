-- The profile editor saves in SNAPSHOT transactions, which the database must allow.
ALTER DATABASE [<database, sysname, >] SET ALLOW_SNAPSHOT_ISOLATION ON
GO
