''' <summary>
''' The design functions of a project, in their order; the values are the keys of the project's
''' Functions table (a table's PartOf code with its last digit set to 0).
''' </summary>
Public Enum W_FunctIDs
    None = 0
    Identify = 10
    DefineInput = 20
    LoadFiles = 30
    MergeTables = 40
    ViewOutput = 50
    BuildCheckScreen = 60
    Normalization = 70
    DefineLookUp = 80
    DefineRelations = 90
    DefineFiles = 100
    Denorm_Mat_Text = 110
    Denorm_Eng_Text = 120
    NormInput = 130
    NormLookUp = 140
    NormFiles = 150
    NormRelations = 160
End Enum
