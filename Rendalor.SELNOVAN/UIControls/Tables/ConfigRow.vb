' Holds the data for one row of the configuration selection table: the button caption, the row's
' label text, its checked and enabled state, a measurement validation settings id and the tooltip
' text. ConfigSelectTable reads these values when it builds a button, label and check box for each
' row. It writes Checked back whenever the row's check box changes, so the object stays in step
' with what the user ticks.
Imports Rendalor.SELNOVAN.MT8855x.TestSet

Namespace UIControls.Tables
Public Class ConfigRow
    Private mRowEnabled As Boolean
    Private mButtonText As String
    ''' <summary>
    ''' Derived rather than passed in: the constructor sets it from whether a button name was
    ''' supplied. The table also uses it to decide whether the row's controls get hover and
    ''' click-to-select handlers.
    ''' </summary>
    Private mButtonVisible As Boolean
    Private mNameText As String
    Private mChecked As Boolean
    Private mSettingsId As MT8855.MeasurementValidationSettingsId
    Private mToolTipText As String

    ''' <summary>
    ''' Only a Nothing buttonName hides the button; any other string, including an empty one, leaves
    ''' it visible.
    ''' </summary>
    Public Sub New(ByVal buttonName As String, ByVal text As String, ByVal checkedState As Boolean, ByVal enabled As Boolean, ByVal settingsId As MT8855.MeasurementValidationSettingsId, ByVal toolTipText As String)

        mRowEnabled = enabled
        mButtonText = buttonName
        mNameText = text
        mChecked = checkedState
        mSettingsId = settingsId
        mToolTipText = toolTipText

        If buttonName Is Nothing Then
            mButtonVisible = False
        Else
            mButtonVisible = True
        End If

    End Sub

    ''' <summary>
    ''' Leaves every field at its type default, so the row starts disabled, unchecked and with no
    ''' button shown until the properties are set.
    ''' </summary>
    Public Sub New()

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Whether the row in the table is enabled.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property Enabled() As Boolean
        Get
            Return mRowEnabled
        End Get
        Set(ByVal value As Boolean)
            mRowEnabled = value
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Text that appears in the row's button
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property ButtonText() As String
        Get
            Return mButtonText
        End Get
        Set(ByVal value As String)
            mButtonText = value
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Whether the row in the table is visible.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property ButtonVisible() As Boolean
        Get
            Return mButtonVisible
        End Get
        Set(ByVal value As Boolean)
            ' Setting this after construction overrides the value derived from the button name;
            ' the table only picks it up the next time it is drawn.
            mButtonVisible = value
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Text that appears in the row's textbox
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property Text() As String
        Get
            Return mNameText
        End Get
        Set(ByVal value As String)
            mNameText = value
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Item checked state
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property Checked() As Boolean
        Get
            Return mChecked
        End Get
        Set(ByVal value As Boolean)
            ' Also written by the table when the user toggles the row's check box.
            mChecked = value
        End Set
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Settings Id
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property SettingsId() As MT8855.MeasurementValidationSettingsId
        Get
            Return mSettingsId
        End Get
        Set(ByVal value As MT8855.MeasurementValidationSettingsId)
            mSettingsId = value
        End Set
    End Property
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Tool Tip Text
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Property ToolTipText() As String
        Get
            Return mToolTipText
        End Get
        Set(ByVal value As String)
            mToolTipText = value
        End Set
    End Property
End Class
End Namespace
