-- A project's tables (*.plex, one SQLite file), created by running this script on a new file.
-- Project metadata the wizards read from the host; later parts add their tables with a row each
-- in TableOfTables.

CREATE TABLE [TableOfTables] ([ShortName] TEXT, [LongName] TEXT, [Status] TEXT, [RcoType] TEXT, [IoType] TEXT, [RcoActual] TEXT, [ModuleID] TEXT, [PartOf] TEXT, [Rank] TEXT, [Toggle] INT, [Occurence] INT, [LastChange] DATETIME, PRIMARY KEY ([ShortName]));
CREATE TABLE [Info] ([ID] INT, [Norm] INT, [Material] INT, [L_UNIT] TEXT, [F_UNIT] TEXT, PRIMARY KEY ([ID]));
CREATE TABLE [Functions] ([Code] INT, [ShortName] TEXT, [LongName] TEXT, [Status] INT, PRIMARY KEY ([Code]));

INSERT INTO [Info] ([ID], [Norm], [Material], [L_UNIT], [F_UNIT]) VALUES (1, 0, 0, 'mm', 'N');
