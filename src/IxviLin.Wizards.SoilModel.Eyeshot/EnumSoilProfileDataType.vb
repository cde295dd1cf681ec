Imports IxviLin.Wizards.SoilModel.Core

''' <summary>
''' Profile ids of a page that stand for no x0_Profile row: the ids SoilProfile gives them.
''' </summary>
Public Enum EnumSoilProfileDataType
    EmptyProfileAfterThisNode = SoilProfile.EmptyProfileID
    EmptyProfileBeforeThisNode = SoilProfile.EmptyProfileSISID
    NotDefined = SoilProfile.ProfilePlaceholderID
    TransparentProfile = -2
End Enum
