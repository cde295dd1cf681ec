-- The soil model's tables (004, 020-022): its own x0_ tables with the questions, answers and
-- soil type folders it offers, the result tables (di_) and wizard tables (do_) it writes.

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
INSERT INTO [x0_Question] VALUES (1, 'Volume weight of water', 'The volume weight of water below the water level.'), (2, 'Accuracy of the half band width', 'The accuracy (VARAR) written to the soil tables.'), (3, 'Warm pipeline', 'A warm pipeline takes the low uncertainty factors.'), (4, 'Well packed soil', 'Well packed soil takes the low uncertainty for friction only.'), (5, 'Infiltration', NULL), (6, 'NEN 3650 version', 'The version of NEN 3650 the soil values are calculated by.');
INSERT INTO [x0_Answer] VALUES (1, '0.00000981', NULL), (2, '5', NULL), (3, 'Yes', NULL), (4, 'No', NULL), (5, 'Yes', NULL), (6, 'No', NULL), (7, 'Yes', NULL), (8, 'No', NULL), (9, 'Original', NULL), (10, '2017', NULL), (11, '2020', NULL);
INSERT INTO [x0_QuestionAnswers] VALUES (1, 1), (2, 2), (3, 3), (3, 4), (4, 5), (4, 6), (5, 7), (5, 8), (6, 9), (6, 10), (6, 11);
INSERT INTO [x0_QuestionResults] VALUES (1, 1, NULL), (2, 2, NULL), (3, 4, NULL), (4, 6, NULL), (6, 11, NULL);
