Imports IxviLin.Wizards.SoilModel.Core

''' <summary>
''' Profile ids that stand for no x0_Profile row, compared through their text with soil point
''' columns: the ids SoilProfile gives them.
''' </summary>
Friend NotInheritable Class ProfileId
    Friend Const EMPTY_PROFILE As Integer = SoilProfile.EmptyProfileID
    Friend Const EMPTY_PROFILE_DESIGNER As Integer = SoilProfile.EmptyProfileSISID
    Friend Const PROFILE_PLACEHOLDER As Integer = SoilProfile.ProfilePlaceholderID
End Class

''' <summary>
''' The same ids as a soil point's profile above or below its ident holds them.
''' </summary>
Friend NotInheritable Class EmptyProfileAboveOrBelow
    Friend Const Empty As Integer = ProfileId.EMPTY_PROFILE
    Friend Const NotDefined As Integer = ProfileId.EMPTY_PROFILE_DESIGNER
    Friend Const OuterSectionPlaceholder As Integer = ProfileId.PROFILE_PLACEHOLDER
End Class
