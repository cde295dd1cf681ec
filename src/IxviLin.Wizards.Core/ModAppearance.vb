' Applies a uniform look to the Infragistics and WinForms controls of a form.
' SetGuiParametersForControls walks a control collection, recursing into container types, and
' hands each recognized Infragistics control to the matching SetGuiParameters overload. Those
' overloads copy the styling flags from the shared GlobalSettings.Instance and set fixed button,
' display or view styles. Buttons, drop-down buttons and progress bars also receive a clone of the
' sky-blue Appearances.Button template through UpdateTo, which keeps each control's own images.
' The flags are read on each call, so walking a form again after the settings change applies the
' new values.
Option Strict Off
Option Explicit On


Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports IxviLin.Common.UserSettings
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
'''Module supporting appearance. Handles global changes in GUI appearance.
''' </summary>
Public Module ModAppearance

#Region "GUI appearance"

  ''' <summary>
  ''' Holds the shared appearance template; its only exposed member hands out a clone rather than
  ''' the template object itself.
  ''' </summary>
  Public Class Appearances

    Friend Shared ReadOnly Property Button As Infragistics.Win.Appearance
      Get
        ' A clone is returned so that UpdateTo, which writes the control's images into the object
        ' it receives, cannot alter the shared template or another control's appearance. Clone
        ' yields Object, and the implicit conversion to Appearance relies on Option Strict Off.
        Return _Button.Clone
      End Get
    End Property
    ''' <summary>
    ''' Template settings: light sky-blue background, centered background image and a transparent
    ''' themed element, with the Tag marking the appearance as the button style.
    ''' </summary>
    Private Shared ReadOnly _Button As Infragistics.Win.Appearance =
      New Infragistics.Win.Appearance With {
        .BackColor = Color.LightSkyBlue,
        .ImageBackgroundStyle = ImageBackgroundStyle.Centered,
        .Tag = "Button",
        .ThemedElementAlpha = Alpha.Transparent
      }
  End Class
#End Region 'GUI appearance

#Region "Methods to set GUI parameters"


  ''' <summary>
  '''Set appearance settings for controls
  ''' </summary>
  ''' <param name="controls">Controls in which the settings has to be changed</param>
  ''' <param name="except">Control which shall be skipped</param>
  Public Sub SetGuiParametersForControls(controls As Control.ControlCollection, Optional except As Control = Nothing)
    ' Process all controls in the form.
    For Each _Control As Control In controls
      'set appearance settings only, if this is not the parent control 
      'for the controls for which the gui appearance has to be changed
      If _Control IsNot except Then
        'set gui parameter depending on the type of the controls
        'order is from inner to outer
        If TypeOf _Control Is GroupBox Then
          ' Nested collections are processed with no exception, so except only filters the
          ' top-level collection passed in.
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If
        If TypeOf _Control Is Panel Then
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If
        If TypeOf _Control Is SplitContainer Then
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If
        ' The children of a SplitContainer are its SplitterPanels, so this branch is what reaches
        ' the controls placed inside a split container.
        If TypeOf _Control Is SplitterPanel Then
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If
        If TypeOf _Control Is TableLayoutPanel Then
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If
        If TypeOf _Control Is UltraGroupBox Then
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If
        ' UltraTabControl appears both here and among the styled types below. Each test is a
        ' separate If, not ElseIf, so its pages are walked first and then the tab control itself
        ' is styled.
        If TypeOf _Control Is UltraWinTabControl.UltraTabControl Then
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If
        If TypeOf _Control Is UltraWinTabControl.UltraTabPageControl Then
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If
        If TypeOf _Control Is UltraWinTabControl.UltraTabSharedControlsPage Then
          SetGuiParametersForControls(_Control.Controls, Nothing)
        End If

        ' A recognized control is styled only after any recursion into it has finished; controls
        ' of any other type are left unchanged.
        If TypeOf _Control Is UltraButton Then
          SetGuiParameters(CType(_Control, UltraButton))
        End If
        If TypeOf _Control Is UltraCheckEditor Then
          SetGuiParameters(CType(_Control, UltraCheckEditor))
        End If
        If TypeOf _Control Is UltraColorPicker Then
          SetGuiParameters(CType(_Control, UltraColorPicker))
        End If
        If TypeOf _Control Is UltraComboEditor Then
          SetGuiParameters(CType(_Control, UltraComboEditor))
        End If
        If TypeOf _Control Is UltraDropDownButton Then
          SetGuiParameters(CType(_Control, UltraDropDownButton))
        End If
        If TypeOf _Control Is UltraExpandableGroupBox Then
          SetGuiParameters(CType(_Control, UltraExpandableGroupBox))
        End If
        If TypeOf _Control Is UltraLabel Then
          SetGuiParameters(CType(_Control, UltraLabel))
        End If
        If TypeOf _Control Is UltraOptionSet Then
          SetGuiParameters(CType(_Control, UltraOptionSet))
        End If
        If TypeOf _Control Is UltraWinStatusBar.UltraStatusBar Then
          SetGuiParameters(CType(_Control, UltraWinStatusBar.UltraStatusBar))
        End If
        If TypeOf _Control Is UltraWinTabControl.UltraTabControl Then
          SetGuiParameters(CType(_Control, UltraWinTabControl.UltraTabControl))
        End If
        If TypeOf _Control Is UltraTextEditor Then
          SetGuiParameters(CType(_Control, UltraTextEditor))
        End If
        If TypeOf _Control Is UltraWinTree.UltraTree Then
          SetGuiParameters(CType(_Control, UltraWinTree.UltraTree))
        End If
      End If
    Next
  End Sub

  Public Sub SetGuiParameters(nacmdToChange As UltraButton)
    With nacmdToChange
      ' Appearance is a property passed ByRef, so Visual Basic writes the replaced object back
      ' into it after UpdateTo returns. The button ends up with its own clone of the template,
      ' carrying its previous Image and ImageBackground.
      UpdateTo(nacmdToChange.Appearance, Appearances.Button)
      .ButtonStyle = UIElementButtonStyle.WindowsVistaButton
      ' In every overload the three styling flags come from GlobalSettings.Instance, so they
      ' follow the current user setting rather than a fixed value.
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub
  Friend Sub SetGuiParameters(nachkToChange As UltraCheckEditor)
    With nachkToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub
  Friend Sub SetGuiParameters(nacpiToChange As UltraColorPicker)
    With nacpiToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      ' The color picker and combo editor use a fixed Default display style, unlike the text
      ' editor, whose style is taken from the settings.
      .DisplayStyle = EmbeddableElementDisplayStyle.Default
      .ButtonStyle = UIElementButtonStyle.WindowsVista
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  Friend Sub SetGuiParameters(nacbeToChange As UltraComboEditor)
    With nacbeToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .DisplayStyle = EmbeddableElementDisplayStyle.Default
      .ButtonStyle = UIElementButtonStyle.WindowsVista
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  Friend Sub SetGuiParameters(nadrpToChange As UltraDropDownButton)
    With nadrpToChange
      ' Same appearance handling as UltraButton: the drop-down button gets the sky-blue template
      ' while keeping its own images.
      UpdateTo(nadrpToChange.Appearance, Appearances.Button)
      .ButtonStyle = UIElementButtonStyle.WindowsVistaButton
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  Friend Sub SetGuiParameters(naegrToChange As UltraExpandableGroupBox)
    With naegrToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  Friend Sub SetGuiParameters(nalblToChange As UltraLabel)
    With nalblToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub
  Friend Sub SetGuiParameters(naoptToChange As UltraOptionSet)
    With naoptToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  Friend Sub SetGuiParameters(nabarToChange As UltraWinProgressBar.UltraProgressBar)
    With nabarToChange
      ' The progress bar also receives the button template, so its background turns light sky blue
      ' while its images stay.
      UpdateTo(nabarToChange.Appearance, Appearances.Button)
      .Style = UltraWinProgressBar.ProgressBarStyle.GlossyChunk
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  Friend Sub SetGuiParameters(nastbToChange As UltraWinStatusBar.UltraStatusBar)
    With nastbToChange
      ' The status bar always gets the Office2007 view style, whatever the user settings hold.
      .ViewStyle = UltraWinStatusBar.ViewStyle.Office2007
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  ''' <summary>
  '''Set appearance settings
  ''' </summary>
  ''' <param name="natabToChange">Tab control whose settings has to be changed</param>
  Public Sub SetGuiParameters(natabToChange As UltraWinTabControl.UltraTabControl)
    With natabToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      ' The tab style is fixed to VisualStudio; only the three flags depend on the settings.
      .Style = UltraWinTabControl.UltraTabControlStyle.VisualStudio
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  ''' <summary>
  '''Set gui parameters
  ''' </summary>
  ''' <param name="natxtToChange">Textbox whose settings has to be changed</param>
  Public Sub SetGuiParameters(natxtToChange As UltraTextEditor)
    With natxtToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      ' DisplayStyle here follows the StyleEditors setting, so text editors change with the user's
      ' choice while combo editors and color pickers stay at Default.
      .DisplayStyle = GlobalSettings.Instance.StyleEditors
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  ''' <summary>
  '''Set appearance settings
  ''' </summary>
  ''' <param name="natreToChange">Tree whose settings has to be changed</param>
  Public Sub SetGuiParameters(natreToChange As UltraWinTree.UltraTree)
    With natreToChange
      .UseAppStyling = GlobalSettings.Instance.UseAppStyling
      .UseFlatMode = GlobalSettings.Instance.UseFlatMode
      ' The tree display style is fixed to Standard.
      .DisplayStyle = UltraWinTree.UltraTreeDisplayStyle.Standard
      .UseOsThemes = GlobalSettings.Instance.UseOsThemes
    End With
  End Sub

  ''' <summary>
  '''Update appearance settings
  ''' </summary>
  ''' <param name="target">Appearance to update</param>
  ''' <param name="source">Appearance to set</param>
  Private Sub UpdateTo(ByRef target As Infragistics.Win.Appearance, source As Infragistics.Win.Appearance)
    ' Capture the control's images before the reference is replaced; once target points at source,
    ' the old values would no longer be reachable.
    Dim noTarget As Object = target.Image
    Dim noTargetBackground As Object = target.ImageBackground

    ' From here on target and source are the same object, so the next two assignments also change
    ' source; this is why callers pass a fresh clone from Appearances.Button.
    target = source
    ' Example: a button showing an icon keeps that icon in Image, so after the swap it has the
    ' sky-blue background and the same icon.
    target.Image = noTarget
    target.ImageBackground = noTargetBackground
  End Sub

#End Region 'Methods to set GUI parameters

End Module
