-- A project's tables (*.plex, one SQLite file), created by running this script on a new file.
-- Project metadata the wizards read from the host; later parts add their tables with a row each
-- in TableOfTables.

CREATE TABLE [TableOfTables] ([ShortName] TEXT, [LongName] TEXT, [Status] TEXT, [RcoType] TEXT, [IoType] TEXT, [RcoActual] TEXT, [ModuleID] TEXT, [PartOf] TEXT, [Rank] TEXT, [Toggle] INT, [Occurence] INT, [LastChange] DATETIME, PRIMARY KEY ([ShortName]));
CREATE TABLE [Info] ([ID] INT, [Norm] INT, [Material] INT, [L_UNIT] TEXT, [F_UNIT] TEXT, PRIMARY KEY ([ID]));
CREATE TABLE [Functions] ([Code] INT, [ShortName] TEXT, [LongName] TEXT, [Status] INT, PRIMARY KEY ([Code]));

INSERT INTO [Info] ([ID], [Norm], [Material], [L_UNIT], [F_UNIT]) VALUES (1, 0, 0, 'mm', 'N');

-- The print selection wizard's named definitions and the tables each selects (026).
CREATE TABLE [t0_PRNSELDefinition] ([PRNSEL_id] INTEGER PRIMARY KEY AUTOINCREMENT, [PRNSEL_name] TEXT, [has_layout] BIT, [has_options] BIT, [selection_sorting] INT, [selection_showEmpty] BIT, [layout_sequence] INT);
CREATE TABLE [t0_SelectedTables] ([PRNSEL_id] INT, [table_name] TEXT, [table_order] INT, [row_selection] INT, [start_on_new_page] BIT, PRIMARY KEY ([PRNSEL_id], [table_name]));
