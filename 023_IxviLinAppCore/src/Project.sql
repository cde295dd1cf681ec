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

-- PCF import and export: the route's origin, its polygon (bends with their radii) and diameters.
CREATE TABLE [di_ORIGIN] ([IDENT] TEXT, [X-S] DOUBLE, [Y-S] DOUBLE, [Z-S] DOUBLE, [SNODE] INT, [SAX-L] DOUBLE, [SAX-LP] DOUBLE, PRIMARY KEY ([IDENT]));
CREATE TABLE [di_POLYDIF] ([IDENT] TEXT, [DX-N] DOUBLE, [DY-N] DOUBLE, [Z-N] DOUBLE, [BENDRAD] DOUBLE, [ETYPE] TEXT, [BEND_EL] DOUBLE, [PIPE_EL] DOUBLE, [EXT] INT, [N-KINK] INT, [L-SEGM] DOUBLE, PRIMARY KEY ([IDENT]));
CREATE TABLE [di_DIAM] ([IDENT] TEXT, [DOUT] DOUBLE, PRIMARY KEY ([IDENT]));
CREATE TABLE [do_SHAPEB] ([IDENT] TEXT, [M-X] DOUBLE, [M-Y] DOUBLE, [M-Z] DOUBLE, [T1-X] DOUBLE, [T1-Y] DOUBLE, [T1-Z] DOUBLE, [T2-X] DOUBLE, [T2-Y] DOUBLE, [T2-Z] DOUBLE, PRIMARY KEY ([IDENT]));
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('ORIGIN', 'Origin', 'E', '', 'I', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('POLYDIF', 'Polygon', 'E', '', 'I', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('DIAM', 'Diameters', 'E', '', 'I', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('SHAPEB', 'Bend shapes', 'E', '', 'O', '', '');

-- The pipeline model (nodes, elements and their data), which the 3-D view and the graphs draw.
CREATE TABLE [do_ORIGIN] ([IDENT] TEXT, [X-S] DOUBLE, [Y-S] DOUBLE, [Z-S] DOUBLE, [SNODE] INT);
CREATE TABLE [do_NODES] ([NODE] INT, [X] DOUBLE, [Y] DOUBLE, [Z] DOUBLE, [Z-GROUND] DOUBLE, [Z-WATER] DOUBLE, PRIMARY KEY ([NODE]));
CREATE TABLE [do_ELEMNTS] ([ELEM] INT, [TYPE] TEXT, [LENGTH] DOUBLE, [X] DOUBLE, [Y] DOUBLE, [Z] DOUBLE, [RADIUS] DOUBLE, [THETA] DOUBLE, PRIMARY KEY ([ELEM]));
CREATE TABLE [do_PIPEDIM] ([ELEM] INT, [DOUT] DOUBLE, [T-NOM] DOUBLE, PRIMARY KEY ([ELEM]));
CREATE TABLE [do_PIPEMAT] ([ELEM] INT, [MATREF] TEXT, PRIMARY KEY ([ELEM]));
CREATE TABLE [do_IDENTS] ([NODE] INT, [IDENT] TEXT);
CREATE TABLE [do_CONDI] ([NODE] INT, [SUPPORT] TEXT, [ENDCOND] TEXT, [STATE] TEXT);
CREATE TABLE [do_CONDATA] ([NODE1] INT, [NODE2] INT, [CONTYPE] TEXT);
CREATE TABLE [do_DISPLAC] ([NODE] INT, [U-X] DOUBLE, [U-Y] DOUBLE, [U-Z] DOUBLE, [PHI-X] DOUBLE, [PHI-Y] DOUBLE, [PHI-Z] DOUBLE);
CREATE TABLE [do_SHAPEP] ([IDENT] TEXT, [X] DOUBLE, [Y] DOUBLE, [Z] DOUBLE, [BEND] DOUBLE, [H_BEND] DOUBLE, [V_BEND] DOUBLE, [RADIUS] DOUBLE);
CREATE TABLE [do_SETTLEMENTS] ([SETLX*F] DOUBLE, [SETLY*F] DOUBLE, [SETLZ*F] DOUBLE);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('NODES', 'Nodes', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('ELEMNTS', 'Elements', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('PIPEDIM', 'Pipe dimensions', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('PIPEMAT', 'Pipe materials', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('IDENTS', 'Idents', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('CONDI', 'Conditions', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('CONDATA', 'Connections', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('DISPLAC', 'Displacements', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('SHAPEP', 'Shape points', 'E', '', 'O', '', '');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('SETTLEMENTS', 'Settlements', 'E', '', 'O', '', '');
