' Four event-argument classes carry option requests, each paired with results that an event
' handler fills in. The enable and disable classes carry the option number, and the enable class
' also carries an enable code, all fixed at construction and read-only. Every class has a writable
' Status that the constructor sets to kOk. Three of the classes also hold an EnabledOptions list
' that the handler fills, either through the property setter or by changing the list the getter
' returns.
Imports Rendalor.SELNOVAN.MT8855x

#Region "EnableOptionRequestedEventArgs class"

''' <summary>
''' Only Status and EnabledOptions are writable, so a handler reports its result through them while
''' the requested option and code stay as constructed.
''' </summary>
Public Class EnableOptionRequestedEventArgs : Inherits EventArgs

    Private mOptionNumber As UInt16
    Private mEnableCode As UInt32
    Private mStatus As TestSet.MT8855.StatusCode
    ''' <summary>
    ''' Created once per instance and never replaced, so any reference taken from the getter stays
    ''' tied to this object.
    ''' </summary>
    Private mEnabledOptions As New List(Of UInt16)

    Public ReadOnly Property OptionNumber() As UInt16
        Get
            Return Me.mOptionNumber
        End Get
    End Property

    Public ReadOnly Property EnableCode() As UInt32
        Get
            Return Me.mEnableCode
        End Get
    End Property

    ''' <summary>
    ''' Starts as kOk, so a handler that never assigns Status leaves the request reported as kOk.
    ''' </summary>
    Public Property Status() As TestSet.MT8855.StatusCode
        Get
            Return Me.mStatus
        End Get
        Set(ByVal value As TestSet.MT8855.StatusCode)
            Me.mStatus = value
        End Set
    End Property

    Public Property EnabledOptions() As List(Of UInt16)
        Get
            ' Returns the stored list itself, not a copy, so calling Add on the result changes
            ' this object's contents directly.
            Return Me.mEnabledOptions
        End Get
        Set(ByVal value As List(Of UInt16))
            ' The setter clears the list, then copies each element of the given list in order, so
            ' a caller's later edits to its own list don't reach this one. For example, setting
            ' {3, 7} after {1} leaves {3, 7}, and setting Nothing leaves an empty list rather than
            ' a null one.
            Me.mEnabledOptions.Clear()
            If value IsNot Nothing Then
                For Each value0 As UInt16 In value
                    Me.mEnabledOptions.Add(value0)
                Next
            End If
        End Set
    End Property

    Public Sub New(ByVal optionNumber As UInt16, ByVal enableCode As UInt32)
        Me.mOptionNumber = optionNumber
        Me.mEnableCode = enableCode
        Me.mStatus = TestSet.MT8855.StatusCode.kOk
    End Sub

End Class

#End Region

#Region "DisableOptionRequestedEventArgs class"

''' <summary>
''' Same shape as the enable class but without an enable code, since only the option number is
''' given.
''' </summary>
Public Class DisableOptionRequestedEventArgs : Inherits EventArgs

    Private mOptionNumber As UInt16
    Private mStatus As TestSet.MT8855.StatusCode
    Private mEnabledOptions As New List(Of UInt16)

    Public ReadOnly Property OptionNumber() As UInt16
        Get
            Return Me.mOptionNumber
        End Get
    End Property

    Public Property Status() As TestSet.MT8855.StatusCode
        Get
            Return Me.mStatus
        End Get
        Set(ByVal value As TestSet.MT8855.StatusCode)
            Me.mStatus = value
        End Set
    End Property

    Public Property EnabledOptions() As List(Of UInt16)
        Get
            Return Me.mEnabledOptions
        End Get
        Set(ByVal value As List(Of UInt16))
            Me.mEnabledOptions.Clear()
            If value IsNot Nothing Then
                For Each value0 As UInt16 In value
                    Me.mEnabledOptions.Add(value0)
                Next
            End If
        End Set
    End Property

    Public Sub New(ByVal optionNumber As UInt16)
        Me.mOptionNumber = optionNumber
        Me.mStatus = TestSet.MT8855.StatusCode.kOk
    End Sub

End Class

#End Region

#Region "DisableAllOptionsRequestedEventArgs class"

''' <summary>
''' Has no inputs and no option list; the handler returns only a Status, which defaults to kOk.
''' </summary>
Public Class DisableAllOptionsRequestedEventArgs : Inherits EventArgs

    Private mStatus As TestSet.MT8855.StatusCode

    Public Property Status() As TestSet.MT8855.StatusCode
        Get
            Return Me.mStatus
        End Get
        Set(ByVal value As TestSet.MT8855.StatusCode)
            Me.mStatus = value
        End Set
    End Property

    Public Sub New()
        Me.mStatus = TestSet.MT8855.StatusCode.kOk
    End Sub

End Class

#End Region

#Region "CurrentEnabledOptionsRequestedEventArgs class"

''' <summary>
''' Has no inputs, only results: the handler sets Status and fills EnabledOptions, which stays empty
''' if untouched.
''' </summary>
Public Class CurrentEnabledOptionsRequestedEventArgs : Inherits EventArgs

    Private mStatus As TestSet.MT8855.StatusCode
    Private mEnabledOptions As New List(Of UInt16)

    Public Property Status() As TestSet.MT8855.StatusCode
        Get
            Return Me.mStatus
        End Get
        Set(ByVal value As TestSet.MT8855.StatusCode)
            Me.mStatus = value
        End Set
    End Property

    Public Property EnabledOptions() As List(Of UInt16)
        Get
            Return Me.mEnabledOptions
        End Get
        Set(ByVal value As List(Of UInt16))
            Me.mEnabledOptions.Clear()
            If value IsNot Nothing Then
                For Each value0 As UInt16 In value
                    Me.mEnabledOptions.Add(value0)
                Next
            End If
        End Set
    End Property

    Public Sub New()
        Me.mStatus = TestSet.MT8855.StatusCode.kOk
    End Sub

End Class

#End Region
