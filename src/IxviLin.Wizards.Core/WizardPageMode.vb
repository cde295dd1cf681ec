Public Enum WizardPageMode

  ' available in page
  ShowEditableItem = 0
  ''' <summary>
  ''' Later members are numbered implicitly (ReadOnlyMode is 9), so inserting one shifts every
  ''' later value.
  ''' </summary>
  ShowLockedItem
  ShowNonItem
  EditItem
  ShowItem
  ShowItems
  ShowEditableTree
  EditTree
  Other

  ' available generically
  ReadOnlyMode
End Enum
