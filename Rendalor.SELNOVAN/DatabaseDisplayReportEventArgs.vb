Option Explicit On
Option Strict On

''' <summary>
'''   Establishes the basic data to be passed by the DrawingControls interface
'''   event during UI events.
''' </summary>
Public Class DatabaseDisplayReportEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' The Index of the row
    ''' </summary>
    Private mIndex As Integer

    ''' <summary>
    ''' Return the index saved
    ''' </summary>
    ''' <value>
    '''   Integers
    ''' </value>
    ''' <remarks>
    '''   Read access only to mIndex.
    ''' </remarks>
    Public ReadOnly Property Index As Integer
        Get
            ' The index is set only by the constructor and stays fixed for the life of the
            ' instance.
            Return mIndex
        End Get
    End Property

    ''' A basic report if validation failed or not.
    Private mValidationFailed As Boolean

    ''' <summary>
    ''' Return or set the state of validation
    ''' </summary>
    ''' <value>
    ''' True means validation failed.
    ''' False means validation passed.
    ''' </value>
    Public Property ValidationFailed As Boolean
        Get
            Return mValidationFailed
        End Get

        Set(value As Boolean)
            mValidationFailed = value
        End Set
    End Property

    ''' <summary>
    '''   Builds an instance of report information for the DrawingControls
    '''   interface events
    ''' </summary>
    ''' <param name="Index">
    '''   The typical rowID. 
    ''' </param>
    ''' <remarks>
    '''   index is 0 based.
    ''' </remarks>
    Public Sub New(ByVal Index As Integer)
        ' Each new instance starts as passed. ValidationFailed is the only member a handler can
        ' change after the instance is constructed.
        mValidationFailed = False
        mIndex = Index
    End Sub
End Class
