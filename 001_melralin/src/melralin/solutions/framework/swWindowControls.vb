' The framework's window controls. Each is the WinForms control of the same kind with the
' binding properties the screens' designers set: a control whose ZColumnName names a column of
' its form's table (ZTableName empty means the form's) shows and saves that column.

Namespace melralin.solutions
    ' Colours a checked radio button or check box takes, by the values of ControlCheckedColor;
    ' each enum holds the members the screens set.
    Public Enum ZColors
        ''' <summary>
        ''' The value matches ControlCheckedColor.Orange, so casting a ZColors value to
        ''' ControlCheckedColor gives the same colour.
        ''' </summary>
        Orange = 3
    End Enum

    Public Enum swColorType
        ''' <summary>
        ''' The value matches ControlCheckedColor.Green, so a cast between the two enums keeps the
        ''' colour.
        ''' </summary>
        Green = 2
    End Enum
End Namespace

Namespace melralin.solutions.swWindowControls

    ''' <summary>
    ''' ColorOf maps 1 to 4 to fixed colours, while Default and any other number fall back to the
    ''' shared gCheckedColor1. LoadOptionTypes sets ZCheckedColor = 1, so its checked boxes turn
    ''' LightSkyBlue.
    ''' </summary>
    Public Enum ControlCheckedColor
        [Default] = 0
        Blue = 1
        Green = 2
        Orange = 3
        Purple = 4
    End Enum

    Public Enum swPanelType
        Inner = 2
    End Enum

    ' What a checked button shows: its colour once bInitialized, its own back colour before and
    ' when unchecked.
    Friend Class CheckedColoring
        ''' <summary>
        ''' Color.Empty marks the colour as not yet captured. The first Apply call records the
        ''' control's BackColor before changing it, and every later uncheck restores that colour,
        ''' overwriting any BackColor set in between.
        ''' </summary>
        Private _original As Color = Color.Empty

        Public Sub Apply(ByVal ctrl As Control, ByVal isChecked As Boolean, ByVal color As ControlCheckedColor)
            If _original.IsEmpty Then _original = ctrl.BackColor
            ' For example, with Orange: checking turns the control Orange, and unchecking puts
            ' back the colour captured on the first call.
            ctrl.BackColor = If(isChecked, ColorOf(color), _original)
        End Sub

        Public Shared Function ColorOf(ByVal color As ControlCheckedColor) As Color
            Select Case color
                Case ControlCheckedColor.Blue : Return System.Drawing.Color.LightSkyBlue
                Case ControlCheckedColor.Green : Return System.Drawing.Color.LightGreen
                Case ControlCheckedColor.Orange : Return System.Drawing.Color.Orange
                Case ControlCheckedColor.Purple : Return System.Drawing.Color.Plum
                Case Else : Return melralin.solutions.globals.swglobals.gCheckedColor1
            End Select
        End Function
    End Class

    Public Class swRadioButton
        Inherits RadioButton

        Public Enum CheckColor
            Purple = 4
        End Enum

        Public Enum CheckedColorEnum
            [Default] = 0
            ''' <summary>
            ''' BackColor shares the value 0 with Default, so the two names are equal and cannot be
            ''' told apart after assignment.
            ''' </summary>
            BackColor = 0
        End Enum

        Public Enum Families
            Family1 = 1
            Family2 = 2
        End Enum

        Private _coloring As New CheckedColoring
        ''' <summary>
        ''' This starts at 0 (ControlCheckedColor.Default), so a button given no colour uses
        ''' gCheckedColor1 when checked.
        ''' </summary>
        Private _checkedColor As ControlCheckedColor
        Private _initialized As Boolean

        Public Property ZCheckedColor() As ControlCheckedColor
            Get
                Return _checkedColor
            End Get
            Set(ByVal value As ControlCheckedColor)
                _checkedColor = value
                ' Before bInitialized is set, a new colour is only stored, and the control's
                ' BackColor stays untouched until initialisation or the next check change.
                If _initialized Then _coloring.Apply(Me, Checked, _checkedColor)
            End Set
        End Property

        Public Property bInitialized() As Boolean
            Get
                Return _initialized
            End Get
            Set(ByVal value As Boolean)
                _initialized = value
                ' Setting True paints the current checked state at once, so the colour and the
                ' Checked value may be set in either order beforehand. Setting False leaves the
                ' BackColor as it is and stops later recolouring.
                If _initialized Then _coloring.Apply(Me, Checked, _checkedColor)
            End Set
        End Property

        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZControlId As Long
        Public Property ZDatabaseValue As String
        Public Property ZSaveValue As String
        Public Property ZFamily As Families
        Public Property ZIsKey As Boolean

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            ' The colour is applied before the base call raises CheckedChanged, so handlers of
            ' that event already see the new BackColor.
            If _initialized Then _coloring.Apply(Me, Checked, _checkedColor)
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    ''' <summary>
    ''' This works the same way as swRadioButton. LoadOptionTypes sets Checked to False and then
    ''' ZCheckedColor, and on an initialised box the colour setter restores the captured back
    ''' colour.
    ''' </summary>
    Public Class swCheckBox
        Inherits CheckBox

        Public Enum CheckColor
            Purple = 4
        End Enum

        Public Enum enumCheckedValueColor
            Green = 2
        End Enum

        Private _coloring As New CheckedColoring
        Private _checkedColor As ControlCheckedColor
        Private _initialized As Boolean

        Public Property ZCheckedColor() As ControlCheckedColor
            Get
                Return _checkedColor
            End Get
            Set(ByVal value As ControlCheckedColor)
                _checkedColor = value
                ' If the box is already checked and initialised, changing the colour repaints it
                ' straight away.
                If _initialized Then _coloring.Apply(Me, Checked, _checkedColor)
            End Set
        End Property

        Public Property bInitialized() As Boolean
            Get
                Return _initialized
            End Get
            Set(ByVal value As Boolean)
                _initialized = value
                If _initialized Then _coloring.Apply(Me, Checked, _checkedColor)
            End Set
        End Property

        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZControlId As Long
        Public Property ZDatabaseValue As String
        Public Property ZSaveValue As String
        Public Property ZIsKey As Boolean

        Protected Overrides Sub OnCheckedChanged(ByVal e As EventArgs)
            If _initialized Then _coloring.Apply(Me, Checked, _checkedColor)
            MyBase.OnCheckedChanged(e)
        End Sub
    End Class

    Public Class swPanel
        Inherits Panel

        Public Enum PanelTypeEnum
            Subtle_Border = 1
        End Enum

        Public Enum PanelTypes
            SubForm = 3
        End Enum

        ''' <summary>
        ''' This defaults to 0, which no PanelTypeEnum member names.
        ''' </summary>
        Public Property ZPanelType As PanelTypeEnum
    End Class

    Public Class swLabel
        Inherits Label

        Public Property ZControlId As Long
    End Class

    Public Class swButton
        Inherits Button

        Public Property ZControlId As Long
    End Class

    Public Class swButtonGeneric
        Inherits Button

        Public Property ZControlId As Long
    End Class

    Public Class swTextBox
        Inherits TextBox

        Public Enum RegularExpressionModes
            ''' <summary>
            ''' This zero value is also the property default, so a text box left unset reports None.
            ''' </summary>
            None = 0
        End Enum

        Public Enum ValidationModes
            None = 0
        End Enum

        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZControlId As Long
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean
        Public Property ZNotesMiscKey As Boolean
        Public Property ZScreenPartId As Long
        Public Property EnableSpellChecking As Boolean
        Public Property Z_Val_FieldReference As String
        Public Property Z_Val_MaskEdit As String
        Public Property Z_Val_RegExPattern As RegularExpressionModes
        Public Property Z_Val_Required As Boolean
        Public Property Z_Val_ShowErrorIcon As Boolean
        Public Property Z_Val_ValidationMode As ValidationModes
        Public Property Z_Val_ValidText As String
        ' The name under which the text is handed to the end-of-flow summary.
        Public Property sSubstituterTagName As String
    End Class

    Public Class swComboBox
        Inherits ComboBox

        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZControlId As Long
        Public Property ZComboBoxId As Long
        Public Property ZDataType As String
        Public Property ZIsKey As Boolean
    End Class

    Public Class swDateTimePicker
        Inherits DateTimePicker

        ' The box starts unticked; a screen ticks it for a known date.
        Public Sub New()
            ' GetOnset returns null while Checked is False, so a picker a screen never ticks saves
            ' no onset date, whatever date it displays.
            Checked = False
        End Sub

        Public Property ZColumnName As String
        Public Property ZTableName As String
        Public Property ZControlId As Long
        Public Property ZIsKey As Boolean
        Public Property bInitializing As Boolean
        Public Property bStayFalse As Boolean
        Public Property OriginalFormat As DateTimePickerFormat
    End Class

End Namespace
