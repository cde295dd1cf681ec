#Region " Wizard "

''' <summary>
''' An abstract class to be inherited by other wizards.
''' </summary>
Public MustInherit Class Wizard
    Implements IIxviLinCommunicator


#Region " Properties "

    ''' <summary>
    ''' Nothing in this base class reads this flag; each derived wizard decides what read-only
    ''' means.
    ''' </summary>
    Protected _isReadOnly As Boolean = False
    Public Property IsReadOnly() As Boolean
        Get
            Return _isReadOnly
        End Get
        Set(ByVal value As Boolean)
            _isReadOnly = value
        End Set
    End Property

#End Region ' Properties

#Region " Functions and Subs with default, empty implementation "

    ''' <summary>
    ''' By default no table state is kept and no change is ever reported, so a wizard that does not
    ''' override these never signals changed tables.
    ''' </summary>
    Public Overridable Sub MemorizeTableStates() Implements IIxviLinCommunicator.MemorizeTableStates
    End Sub

    Public Overridable Function WereInputTablesChanged() As Boolean Implements IIxviLinCommunicator.WereInputTablesChanged
        Return False
    End Function

    Public Overridable Function WereResultTablesChanged() As Boolean Implements IIxviLinCommunicator.WereResultTablesChanged
        Return False
    End Function

#End Region

#Region " MustOverride Functions and Subs "

    ''' <summary>
    ''' The host only writes this value; the wizard cannot hand it back through this property.
    ''' </summary>
    Public MustOverride WriteOnly Property ConnectionString() As String Implements IIxviLinCommunicator.ConnectionString

    Public MustOverride WriteOnly Property ProjectName() As String Implements IIxviLinCommunicator.ProjectName

    Public MustOverride ReadOnly Property DataLayer() As IxviLin.Wizards.DataLayer.DataLayer

    ''' <summary>
    ''' Query whether the wizard needs data from the database.
    ''' </summary>
    ''' <returns>[Boolean] True if connection string is "needed" (and to be set by the client) else False.</returns>
    Public MustOverride Function IsConnectionStringNeeded() As Boolean Implements IIxviLinCommunicator.IsConnectionStringNeeded

    ''' <summary>
    ''' Query whether the wizard needs a project name.
    ''' </summary>
    ''' <returns>[Boolean] True if project name is "needed" (and to be set by the client) else False.</returns>
    Public MustOverride Function IsProjectNameNeeded() As Boolean Implements IIxviLinCommunicator.IsProjectNameNeeded

    ''' <summary>
    ''' Runs the wizard itself.
    ''' </summary>
    ''' <returns>[WizardResult] TRUE if the wizard finished succesful else FALSE.</returns>
    Public MustOverride Function RunWizard() As WizardResult Implements IIxviLinCommunicator.RunWizard

    ''' <summary>
    ''' Sets the tables needed by the wizard.
    ''' </summary>
    ''' <param name="dataTables">[DataTable][] References to the datatables.</param>
    Public MustOverride Sub SetTables(ByRef dataTables() As DataTable) Implements IIxviLinCommunicator.SetTables

    ''' <summary>
    ''' Sets the _units used in the normal project.
    ''' </summary>
    ''' <param name="unitsLength">[UnitsStructure] Units used for lengths.</param>
    ''' <param name="unitsForce">[UnitsStructure] Units used for forces.</param>
    ''' <param name="unitsTime">[UnitsStructure] Units used for time.</param>
    Public MustOverride Sub SetUnits(ByRef unitsLength As UnitStructure, ByRef unitsForce As UnitStructure, ByRef unitsTime As UnitStructure) Implements IIxviLinCommunicator.SetUnits

    ''' <summary>
    ''' Returns a Dictionary containing a list of unacceptable data per table.
    ''' </summary>
    ''' <returns>[Dictionary]</returns>
    Public MustOverride Function WhatDataAreUnacceptable() As Dictionary(Of String, List(Of Common.Core.DataTable.RequiredDataStatus)) Implements IIxviLinCommunicator.WhatDataAreUnacceptable

    ''' <summary>
    ''' Returns a Dictionary containing a List of ID's per table that will be overwritten.
    ''' </summary>
    ''' <returns>[Dictionary]</returns>
    Public MustOverride Function WhatDataWillBeOverwritten() As Dictionary(Of String, List(Of Integer)) Implements IIxviLinCommunicator.WhatDataWillBeOverwritten

    ''' <summary>
    ''' Returns an array of table names with are required for the wizard to operate.
    ''' </summary>
    ''' <returns>[String][]</returns>
    Public MustOverride Function WhatTablesAreNeeded() As String() Implements IIxviLinCommunicator.WhatTablesAreNeeded


    ''' <summary>
    ''' Returns an array of table names which will be used internal by the wizard and which needed to be cleared once the wizard has run.
    ''' </summary>
    ''' <returns>[String][]</returns>
    Public MustOverride Function WhatInternalTablesAreUsed() As String() Implements IIxviLinCommunicator.WhatInternalTablesAreUsed

    ''' <summary>
    ''' Returns an array of table names to which the wizard will write / act upon.
    ''' </summary>
    ''' <returns>[String][]</returns>
    Public MustOverride Function WhatResultTablesAreUsed() As String() Implements IIxviLinCommunicator.WhatResultTablesAreUsed

    ''' <summary>
    ''' Returns an array of table names to which the wizard needs to get access to.
    ''' </summary>
    ''' <returns>[String][]</returns>
    Public MustOverride Function WhatWizardTablesAreUsed() As String() Implements IIxviLinCommunicator.WhatWizardTablesAreUsed

    ''' <summary>
    ''' Returns an array of configuration names which the wizard wants to get access to.
    ''' </summary>
    ''' <returns>[String][]</returns>
    Public Overridable Function WhatConfigurationsAreNeeded() As String() Implements IIxviLinCommunicator.WhatConfigurationsAreNeeded
        ' An override replaces this list entirely, so it must include "KeyMappings" to keep asking
        ' for that configuration.
        Return (New List(Of String)(New String() {"KeyMappings"})).ToArray
    End Function
    ''' <summary>
    ''' This reads the global settings instance on every call, not a value supplied to this wizard
    ''' by the host.
    ''' </summary>
    Public ReadOnly Property KeyMappings() As String
        Get
            Return Common.UserSettings.GlobalSettings.Instance.KeyMappings
        End Get
    End Property

#End Region ' MustOverride Functions and Subs

    ''' <summary>
    ''' Used to change the WizardResult after the Wizard has run.
    ''' </summary>
    ''' <param name="result">[WizardResult][] Active Value</param>
    ''' <returns>[WizardResult][] New Active Value</returns>
    Public Overridable Function AfterWizardHasRun(ByVal result As WizardResult) As WizardResult
        ' By default the result passes through unchanged; derived wizards override this to alter
        ' it after RunWizard.
        Return result
    End Function

End Class

#End Region ' Wizard
