// Stand-in for SQL Server (see README): a TDS server on 127.0.0.1 that runs the program's T-SQL on SQLite.
Console.Error.WriteLine("SqlServer stand-in: not written yet");
return 1;
