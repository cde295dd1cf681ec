''' <summary>
''' Defines the outcome codes a wizard run returns, and the contract through which the core gives a
''' wizard its tables, units, connection string and project name. Through the same contract the core
''' asks which tables and configurations the wizard needs, checks its data and table changes, and
''' runs it.
''' </summary>
Public Enum WizardResult
  Success = 0
  Failure = -1
  Cancelled = -2
  Aborted = -3
  NotAvailable = -90
  NotExist = -91
  Started = -97
  NotYetRun = -98
  UnknownError = -99
  ''' <summary>
  ''' SuccessWithWarnings is the only positive value, so a non-negative test accepts both it and
  ''' Success, while every other code is negative.
  ''' </summary>
  SuccessWithWarnings = 1
End Enum

Friend Interface IIxviLinCommunicator

#Region "Interface to core"
#Region "calls from core"

  Sub SetTables(ByRef dataTables() As DataTable)
  Sub SetUnits(ByRef unitsLength As UnitStructure, ByRef unitsForce As UnitStructure, ByRef unitsTime As UnitStructure)

  WriteOnly Property ConnectionString() As String
  WriteOnly Property ProjectName() As String

#End Region
#Region "calls to core"

  Function WhatTablesAreNeeded() As String()
  Function WhatResultTablesAreUsed() As String()

  Sub MemorizeTableStates()
  Function WereInputTablesChanged() As Boolean
  Function WereResultTablesChanged() As Boolean

  Function WhatWizardTablesAreUsed() As String()
  Function WhatInternalTablesAreUsed() As String()
  Function WhatConfigurationsAreNeeded() As String()

  Function IsConnectionStringNeeded() As Boolean
  Function IsProjectNameNeeded() As Boolean

  Function WhatDataAreUnacceptable() As Dictionary(Of String, List(Of Common.Core.DataTable.RequiredDataStatus))
  Function WhatDataWillBeOverwritten() As Dictionary(Of String, List(Of Integer))

  Function RunWizard() As WizardResult

#End Region
#End Region

End Interface
