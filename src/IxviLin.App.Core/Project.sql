-- A project's tables (*.plex, one SQLite file), created by running this script on a new file.
-- Project metadata the wizards read from the host; later parts add their tables with a row each
-- in TableOfTables, under its short name: the project's table is di_ (IoType I) or do_ (O) and that name.

CREATE TABLE [TableOfTables] ([ShortName] TEXT, [LongName] TEXT, [Status] TEXT, [RcoType] TEXT, [IoType] TEXT, [RcoActual] TEXT, [ModuleID] TEXT, [PartOf] TEXT, [Rank] TEXT, [Toggle] INT, [Occurence] INT, [LastChange] DATETIME, PRIMARY KEY ([ShortName]));
CREATE TABLE [Info] ([ID] INT, [Norm] INT, [Material] INT, [L_UNIT] TEXT, [F_UNIT] TEXT, PRIMARY KEY ([ID]));
CREATE TABLE [Functions] ([Code] INT, [ShortName] TEXT, [LongName] TEXT, [Status] INT, PRIMARY KEY ([Code]));

INSERT INTO [Info] ([ID], [Norm], [Material], [L_UNIT], [F_UNIT]) VALUES (1, 0, 0, 'mm', 'N');
-- The design functions (W_FunctIDs, 026); a table's PartOf names the function it is shown under.
INSERT INTO [Functions] ([Code], [ShortName], [LongName], [Status]) VALUES (10, 'Identify', 'Identify', 0), (20, 'DefineInput', 'DefineInput', 0), (30, 'LoadFiles', 'LoadFiles', 0), (40, 'MergeTables', 'MergeTables', 0), (50, 'ViewOutput', 'ViewOutput', 0), (60, 'BuildCheckScreen', 'BuildCheckScreen', 0), (70, 'Normalization', 'Normalization', 0), (80, 'DefineLookUp', 'DefineLookUp', 0), (90, 'DefineRelations', 'DefineRelations', 0), (100, 'DefineFiles', 'DefineFiles', 0), (110, 'Denorm_Mat_Text', 'Denorm_Mat_Text', 0), (120, 'Denorm_Eng_Text', 'Denorm_Eng_Text', 0), (130, 'NormInput', 'NormInput', 0), (140, 'NormLookUp', 'NormLookUp', 0), (150, 'NormFiles', 'NormFiles', 0), (160, 'NormRelations', 'NormRelations', 0);

-- The print selection wizard's named definitions and the tables each selects (026).
CREATE TABLE [t0_PRNSELDefinition] ([PRNSEL_id] INTEGER PRIMARY KEY AUTOINCREMENT, [PRNSEL_name] TEXT, [has_layout] BIT, [has_options] BIT, [selection_sorting] INT, [selection_showEmpty] BIT, [layout_sequence] INT);
CREATE TABLE [t0_SelectedTables] ([PRNSEL_id] INT, [table_name] TEXT, [table_order] INT, [row_selection] INT, [start_on_new_page] BIT, PRIMARY KEY ([PRNSEL_id], [table_name]));

-- PCF import and export: the route's origin, its polygon (bends with their radii) and diameters.
CREATE TABLE [di_ORIGIN] ([IDENT] TEXT, [X-S] DOUBLE, [Y-S] DOUBLE, [Z-S] DOUBLE, [SNODE] INT, [SAX-L] DOUBLE, [SAX-LP] DOUBLE, PRIMARY KEY ([IDENT]));
CREATE TABLE [di_POLYDIF] ([IDENT] TEXT, [DX-N] DOUBLE, [DY-N] DOUBLE, [Z-N] DOUBLE, [BENDRAD] DOUBLE, [ETYPE] TEXT, [BEND_EL] DOUBLE, [PIPE_EL] DOUBLE, [EXT] INT, [N-KINK] INT, [L-SEGM] DOUBLE, PRIMARY KEY ([IDENT]));
CREATE TABLE [di_DIAM] ([IDENT] TEXT, [DOUT] DOUBLE, PRIMARY KEY ([IDENT]));
CREATE TABLE [do_SHAPEB] ([IDENT] TEXT, [M-X] DOUBLE, [M-Y] DOUBLE, [M-Z] DOUBLE, [T1-X] DOUBLE, [T1-Y] DOUBLE, [T1-Z] DOUBLE, [T2-X] DOUBLE, [T2-Y] DOUBLE, [T2-Z] DOUBLE, PRIMARY KEY ([IDENT]));
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('ORIGIN', 'Origin', 'E', '', 'I', '20', '1');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('POLYDIF', 'Polygon', 'E', '', 'I', '20', '2');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('DIAM', 'Diameters', 'E', '', 'I', '20', '3');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('SHAPEB', 'Bend shapes', 'E', '', 'O', '50', '1');

-- The pipeline model (nodes, elements and their data), which the 3-D view and the graphs draw.
CREATE TABLE [do_ORIGIN] ([IDENT] TEXT, [X-S] DOUBLE, [Y-S] DOUBLE, [Z-S] DOUBLE, [SNODE] INT);
CREATE TABLE [do_NODES] ([NODE] INT, [X] DOUBLE, [Y] DOUBLE, [Z] DOUBLE, [Z-GROUND] DOUBLE, [Z-WATER] DOUBLE, PRIMARY KEY ([NODE]));
CREATE TABLE [do_ELEMNTS] ([ELEM] INT, [TYPE] TEXT, [LENGTH] DOUBLE, [X] DOUBLE, [Y] DOUBLE, [Z] DOUBLE, [RADIUS] DOUBLE, [THETA] DOUBLE, PRIMARY KEY ([ELEM]));
CREATE TABLE [do_PIPEDIM] ([ELEM] INT, [DOUT] DOUBLE, [T-NOM] DOUBLE, [O-DIAM] DOUBLE, PRIMARY KEY ([ELEM]));
CREATE TABLE [do_PIPEMAT] ([ELEM] INT, [MATREF] TEXT, [Emod-MX] DOUBLE, PRIMARY KEY ([ELEM]));
CREATE TABLE [do_IDENTS] ([NODE] INT, [IDENT] TEXT);
CREATE TABLE [do_CONDI] ([NODE] INT, [SUPPORT] TEXT, [ENDCOND] TEXT, [STATE] TEXT);
CREATE TABLE [do_CONDATA] ([NODE1] INT, [NODE2] INT, [CONTYPE] TEXT);
CREATE TABLE [do_DISPLAC] ([NODE] INT, [U-X] DOUBLE, [U-Y] DOUBLE, [U-Z] DOUBLE, [PHI-X] DOUBLE, [PHI-Y] DOUBLE, [PHI-Z] DOUBLE);
CREATE TABLE [do_SHAPEP] ([IDENT] TEXT, [X] DOUBLE, [Y] DOUBLE, [Z] DOUBLE, [BEND] DOUBLE, [H_BEND] DOUBLE, [V_BEND] DOUBLE, [RADIUS] DOUBLE);
CREATE TABLE [do_SETTLEMENTS] ([SETLX*F] DOUBLE, [SETLY*F] DOUBLE, [SETLZ*F] DOUBLE);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('NODES', 'Nodes', 'E', '', 'O', '50', '2');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('ELEMNTS', 'Elements', 'E', '', 'O', '50', '3');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('PIPEDIM', 'Pipe dimensions', 'E', '', 'O', '50', '4');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('PIPEMAT', 'Pipe materials', 'E', '', 'O', '50', '5');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('IDENTS', 'Idents', 'E', '', 'O', '50', '6');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('CONDI', 'Conditions', 'E', '', 'O', '50', '7');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('CONDATA', 'Connections', 'E', '', 'O', '50', '8');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('DISPLAC', 'Displacements', 'E', '', 'O', '50', '9');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('SHAPEP', 'Shape points', 'E', '', 'O', '50', '10');
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank]) VALUES ('SETTLEMENTS', 'Settlements', 'E', '', 'O', '50', '11');

-- The soil model's tables (004, 020-022): its own x0_ tables with the questions, answers and
-- soil type folders it offers, the result tables (di_) and wizard tables (do_) it writes.
CREATE TABLE [do_PROFILE] ([NODE] INT, [Z-GROUND] DOUBLE, [Z-WATER] DOUBLE, PRIMARY KEY ([NODE]));
CREATE TABLE [do_GRELEM] ([ELEMENT] INT, [NAME1] TEXT, PRIMARY KEY ([ELEMENT]));

CREATE TABLE [x0_InputProperties] ([prop_id] INTEGER PRIMARY KEY AUTOINCREMENT, [G-level] DOUBLE, [W-level] DOUBLE, [Diam] DOUBLE, [Wall] DOUBLE, [Epipe] DOUBLE, [IsVertical] BIT);
CREATE TABLE [x0_Layer] ([layer_id] INT, [leafAtNode] INT, [layer_name] TEXT, [layer_type] INT, [layer_subtype] INT, [layerIsLocked] BIT, [useInProject] BIT, [gamma] DOUBLE, [gamma_sat] DOUBLE, [phi] DOUBLE, [delta] DOUBLE, [c'] DOUBLE, [cu] DOUBLE, [fm] DOUBLE, [kvmin] DOUBLE, [mu] DOUBLE, [mu_compr] DOUBLE, [G] DOUBLE, [UF] DOUBLE, [E] DOUBLE, [layer_color] INT, [layer_description] TEXT, PRIMARY KEY ([layer_id]));
CREATE TABLE [x0_PleInput] ([Input_id] INTEGER PRIMARY KEY AUTOINCREMENT, [ID_string] TEXT, [ID_number] INT, [toggle_type] INT, [X-co] DOUBLE, [Y-co] DOUBLE, [Z-co] DOUBLE, [prop_id1] INT, [prop_id2] INT);
CREATE TABLE [x0_PleOutput] ([Output_id] INTEGER PRIMARY KEY AUTOINCREMENT);
CREATE TABLE [x0_Profile] ([profile_id] INTEGER PRIMARY KEY AUTOINCREMENT, [profile_name] TEXT, [profile_description] TEXT, [fixedTop] DOUBLE);
CREATE TABLE [x0_ProfileLayers] ([profilelayer_id] INTEGER PRIMARY KEY AUTOINCREMENT, [profile_id] INT, [layer_id] INT, [layer_order] INT, [layer_height] DOUBLE);
CREATE TABLE [x0_SoilPoints] ([ident_id] INT, [profile_id1] INT, [profile_id2] INT, [soilnb1] INT, [soilnb2] INT, [install_method1] INT, [install_method2] INT, [deformation_speed1] INT, [deformation_speed2] INT, PRIMARY KEY ([ident_id]));
CREATE TABLE [x0_LayerFolder] ([layerFolderID] INT, [layerFolderText] TEXT, [layerFolderAtNode] INT, PRIMARY KEY ([layerFolderID]));
CREATE TABLE [x0_QuestionResults] ([question_id] INT, [answer_id] INT, [answer_text] TEXT, PRIMARY KEY ([question_id], [answer_id]));
CREATE TABLE [x0_Answer] ([answer_id] INT, [answer_text] TEXT, [answer_rtf] TEXT, PRIMARY KEY ([answer_id]));
CREATE TABLE [x0_TableInfo] ([table_name] TEXT, [occurence] INT, [timestamp] TEXT, PRIMARY KEY ([table_name]));
CREATE TABLE [x0_Question] ([question_id] INT, [question_text] TEXT, [question_information] TEXT, PRIMARY KEY ([question_id]));
CREATE TABLE [x0_QuestionAnswers] ([question_id] INT, [answer_id] INT, PRIMARY KEY ([question_id], [answer_id]));

CREATE TABLE [di_KLH] ([TGL_TXT] TEXT, [KLH1] DOUBLE, [KLH2] DOUBLE, [UNCF-H] DOUBLE, [UNCF-L] DOUBLE, [VARAR] DOUBLE);
CREATE TABLE [di_KLS] ([TGL_TXT] TEXT, [KLS1] DOUBLE, [KLS2] DOUBLE, [UNCF-H] DOUBLE, [UNCF-L] DOUBLE, [VARAR] DOUBLE);
CREATE TABLE [di_KLT] ([TGL_TXT] TEXT, [KLT1] DOUBLE, [KLT2] DOUBLE, [UNCF-H] DOUBLE, [UNCF-L] DOUBLE, [VARAR] DOUBLE);
CREATE TABLE [di_F] ([TGL_TXT] TEXT, [F1] DOUBLE, [F2] DOUBLE, [UNCF-H] DOUBLE, [UNCF-L] DOUBLE, [VARAR] DOUBLE);
CREATE TABLE [di_UF] ([TGL_TXT] TEXT, [UF1] DOUBLE, [UF2] DOUBLE, [UNCF-H] DOUBLE, [UNCF-L] DOUBLE, [VARAR] DOUBLE);
CREATE TABLE [di_RVS] ([TGL_TXT] TEXT, [RVS1] DOUBLE, [RVS2] DOUBLE, [UNCF-H] DOUBLE, [UNCF-L] DOUBLE, [VARAR] DOUBLE);
CREATE TABLE [di_RVT] ([TGL_TXT] TEXT, [RVT1] DOUBLE, [RVT2] DOUBLE, [UNCF-H] DOUBLE, [UNCF-L] DOUBLE, [VARAR] DOUBLE);
CREATE TABLE [di_RH] ([TGL_TXT] TEXT, [RH1] DOUBLE, [RH2] DOUBLE, [UNCF-H] DOUBLE, [UNCF-L] DOUBLE, [VARAR] DOUBLE);
CREATE TABLE [di_SOILNB] ([TGL_TXT] TEXT, [NB1] DOUBLE, [NB2] DOUBLE, [UNCF1] DOUBLE, [UNCF2] DOUBLE, [LOADF1] DOUBLE, [LOADF2] DOUBLE);
CREATE TABLE [di_UNCER] ([U-KLH] TEXT, [U-KLS] TEXT, [U-KLT] TEXT, [U-F] TEXT, [U-UF] TEXT, [U-RVS] TEXT, [U-RVT] TEXT, [U-RH] TEXT);
CREATE TABLE [do_SLAYER] ([LAYER] TEXT, [TYPE] TEXT, [SUBTYPE] TEXT, [TEXT] TEXT, [GAMMA] DOUBLE, [GAMMASAT] DOUBLE, [PHI] DOUBLE, [DELTA] DOUBLE, [C'] DOUBLE, [CU] DOUBLE, [FM] DOUBLE, [D*KVMIN] DOUBLE, [MU] DOUBLE, [MUCOMPR] DOUBLE, [G] DOUBLE, [UF] DOUBLE, [E] DOUBLE);
CREATE TABLE [do_SPROF] ([PROFILE] TEXT, [FIXED] TEXT, [TEXT] TEXT, [TOP] DOUBLE);
CREATE TABLE [do_SPRLAY] ([PROFILE] TEXT, [LAYER] TEXT, [HEIGHT] DOUBLE);
CREATE TABLE [do_SLOC] ([IDENT] TEXT, [PROFILE1] TEXT, [SOILNB1] TEXT, [INSTALL1] TEXT, [DEFORM1] TEXT, [PROFILE2] TEXT, [SOILNB2] TEXT, [INSTALL2] TEXT, [DEFORM2] TEXT);
CREATE TABLE [do_SSET] ([PROPERTY] TEXT, [VALUE] TEXT);
CREATE TABLE [do_SLEVELS] ([IDENT] TEXT, [DIAMETER] DOUBLE, [H] DOUBLE, [H1] DOUBLE, [H2] DOUBLE, [GAMMA] DOUBLE, [GAMav] DOUBLE, [GAM1] DOUBLE, [GAM2] DOUBLE, [GAM0] DOUBLE);
CREATE TABLE [do_SHORSAND] ([IDENT] TEXT, [SIG-kv] DOUBLE, [Kq] DOUBLE, [alfa-q] DOUBLE, [Kq0] DOUBLE, [Kq~] DOUBLE, [Nc] DOUBLE, [dc~] DOUBLE, [qhe] DOUBLE, [phi] DOUBLE);
CREATE TABLE [do_SHORCLAY] ([IDENT] TEXT, [SIG-kv] DOUBLE, [Kq] DOUBLE, [alfa-q] DOUBLE, [Kq0] DOUBLE, [Kq~] DOUBLE, [Nc] DOUBLE, [dc~] DOUBLE, [c] DOUBLE, [alfa] DOUBLE, [Kcu] DOUBLE, [cu] DOUBLE, [qhe] DOUBLE);
CREATE TABLE [do_SVERSAND] ([IDENT] TEXT, [qn] DOUBLE, [GAMav] DOUBLE, [Ny] DOUBLE, [D] DOUBLE, [Nq] DOUBLE, [Sq] DOUBLE, [dq] DOUBLE, [phi0] DOUBLE, [H*] DOUBLE, [Pwe] DOUBLE);
CREATE TABLE [do_SVERCLAY] ([IDENT] TEXT, [qn] DOUBLE, [GAMav] DOUBLE, [Ny] DOUBLE, [D] DOUBLE, [Nq] DOUBLE, [Sq] DOUBLE, [dq] DOUBLE, [phi0] DOUBLE, [c] DOUBLE, [H*] DOUBLE, [cu0] DOUBLE, [Sc] DOUBLE, [dc] DOUBLE, [Pwe] DOUBLE);
CREATE TABLE [do_SSTIF] ([IDENT] TEXT, [E0] DOUBLE, [E] DOUBLE, [zmax] DOUBLE, [kvtop] DOUBLE, [kv1] DOUBLE, [mu] DOUBLE, [labda] DOUBLE, [m] DOUBLE, [kvS] DOUBLE);
CREATE TABLE [do_SDOME] ([IDENT] TEXT, [GAMa] DOUBLE, [h] DOUBLE, [phi] DOUBLE, [c] DOUBLE, [G] DOUBLE, [Q] DOUBLE, [Pf] DOUBLE, [Pfmax] DOUBLE);

INSERT INTO [x0_LayerFolder] VALUES (1, 'Soil types', NULL), (8, 'Gravel', 1), (9, 'Sand', 1), (10, 'Loam', 1), (11, 'Clay', 1), (12, 'Peat', 1);
-- A first soil type: the soil types page opens on the first type of the first folder.
INSERT INTO [x0_Layer] VALUES (1, 8, 'Gravel', 4, -1, 0, 1, 0.000018, 0.00002, 32.5, 21.7, 0, NULL, NULL, 0.002, 0, 0, 10, 2, 20, 0, 'Gravel');
INSERT INTO [x0_Question] VALUES (1, 'Volume weight of water', 'The volume weight of water below the water level.'), (2, 'Accuracy of the half band width', 'The accuracy (VARAR) written to the soil tables.'), (3, 'Warm pipeline', 'A warm pipeline takes the low uncertainty factors.'), (4, 'Well packed soil', 'Well packed soil takes the low uncertainty for friction only.'), (5, 'Infiltration', NULL), (6, 'NEN 3650 version', 'The version of NEN 3650 the soil values are calculated by.');
INSERT INTO [x0_Answer] VALUES (1, '0.00000981', NULL), (2, '5', NULL), (3, 'Yes', NULL), (4, 'No', NULL), (5, 'Yes', NULL), (6, 'No', NULL), (7, 'Yes', NULL), (8, 'No', NULL), (9, 'Original', NULL), (10, '2017', NULL), (11, '2020', NULL);
INSERT INTO [x0_QuestionAnswers] VALUES (1, 1), (2, 2), (3, 3), (3, 4), (4, 5), (4, 6), (5, 7), (5, 8), (6, 9), (6, 10), (6, 11);
INSERT INTO [x0_QuestionResults] VALUES (1, 1, NULL), (2, 2, NULL), (3, 4, NULL), (4, 6, NULL), (6, 11, NULL);
-- Toggle on the result tables: the toggle the soil model gives them once it fills them (DefDefin.UpdateTableOfTables).
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('PROFILE', 'Ground and water levels', 'E', '', 'O', '50', '12', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('GRELEM', 'Element groups', 'E', '', 'O', '50', '13', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('KLH', 'Soil stiffness horizontal', 'E', '', 'I', '20', '4', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('KLS', 'Soil stiffness vertical upward', 'E', '', 'I', '20', '5', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('KLT', 'Soil stiffness vertical downward', 'E', '', 'I', '20', '6', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('F', 'Soil friction', 'E', '', 'I', '20', '7', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('UF', 'Soil friction displacement', 'E', '', 'I', '20', '8', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('RVS', 'Soil load vertical upward', 'E', '', 'I', '20', '9', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('RVT', 'Soil load vertical downward', 'E', '', 'I', '20', '10', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('RH', 'Soil load horizontal', 'E', '', 'I', '20', '11', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence], [Toggle]) VALUES ('SOILNB', 'Neutral soil loads', 'E', '', 'I', '20', '12', 0, 36);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('UNCER', 'Soil uncertainties', 'E', '', 'I', '20', '13', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SLAYER', 'Soil types', 'E', '', 'O', '50', '14', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SPROF', 'Soil profiles', 'E', '', 'O', '50', '15', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SPRLAY', 'Soil profile layers', 'E', '', 'O', '50', '16', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SLOC', 'Soil locations', 'E', '', 'O', '50', '17', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SSET', 'Soil settings', 'E', '', 'O', '50', '18', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SLEVELS', 'Soil levels', 'E', '', 'O', '50', '19', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SHORSAND', 'Horizontal sand', 'E', '', 'O', '50', '20', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SHORCLAY', 'Horizontal clay', 'E', '', 'O', '50', '21', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SVERSAND', 'Vertical sand', 'E', '', 'O', '50', '22', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SVERCLAY', 'Vertical clay', 'E', '', 'O', '50', '23', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SSTIF', 'Soil stiffness', 'E', '', 'O', '50', '24', 0);
INSERT INTO [TableOfTables] ([ShortName], [LongName], [Status], [RcoType], [IoType], [PartOf], [Rank], [Occurence]) VALUES ('SDOME', 'Soil dome', 'E', '', 'O', '50', '25', 0);
