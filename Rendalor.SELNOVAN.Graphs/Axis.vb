Imports System
Imports System.Math
Imports System.Drawing
Imports System.ComponentModel


''' <summary>
''' Holds one axis's range, tick spacing and labelling. Start and Finish are tidied on assignment,
''' so the stored value can differ from the one written.
''' </summary>
<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class Axis

  Public Enum ScaleType
    Linear
    Logarithmic
  End Enum

  <Description("Select the font which is used to display the Axis Text.")> _
  Public Property AxisFont() As Font = New Font("Arial", 10)

  Private _Start As Double = 0

  <Description("The starting value of the axis.")> _
  Public Property Start() As Double
    Get
      Return _Start
    End Get
    Set(ByVal value As Double)
      ' The value is tidied before it is stored, and Length is kept at Finish minus Start.
      _Start = GetGraphXAxisStart(Scale, value)
      _Length = _Finish - _Start
    End Set
  End Property

  Private _Finish As Double = 100

  <Description("The finishing value of the axis.")> _
  Public Property Finish() As Double
    Get
      Return _Finish
    End Get
    Set(ByVal value As Double)
      _Finish = GetGraphXAxisFinish(Scale, value)
      _Length = _Finish - _Start
    End Set
  End Property

  <Description("The graticle stepping size for the axis and graph.")> _
  Public Property Tick() As Double = 10

  <Description("The Axis label name.")> _
  Public Property Name() As String = "Axis"

  ''' <summary>
  ''' Combines name and units, e.g. Name "Frequency" with Units "kHz" gives "Frequency (kHz)".
  ''' </summary>
  Public ReadOnly Property FullName() As String
    Get
      Return String.Format("{0} ({1})", Name, Units)
    End Get
  End Property
  <Description("The Axis Units scale name.")> _
  Public Property Units() As String = "kHz"

  <Description("The axis scale.")> _
  Public Property Scale() As ScaleType = ScaleType.Linear

  <Description("Selects if the axis graticule lines are automatically labelled.")> _
  Public Property AutoLabel() As Boolean = True

  <Description("The collection of points to be labelled along the axis.")> _
  Public Property LabelCollection() As Double() = Nothing

  ''' <summary>
  ''' Start, Finish and UpdateLength all overwrite this with Finish minus Start, so a value written
  ''' here directly lasts only until the next of those.
  ''' </summary>
  <Description("The length of the axis. If the finish is less than the start, this value should be negative.")> _
  Public Property Length() As Double = 100

  <Description("The adjustment required to place the finish label at the correct point on the x-axis")> _
  Friend Property FinishLabelAdjust() As Integer = 0

  'Previous value for x-axis start and stop
  'Used when changing from logarithmic to linear scale or vice-versa
  Dim oStart As Double
  Dim oFinish As Double
  Dim oTick As Double


  ''' <summary>
  ''' Start and finish are tidied here and again by the Start and Finish setters, so each passes
  ''' through the rounding twice. The values stored after setup are what DefaultScale later
  ''' restores.
  ''' </summary>
  Public Sub New(ByVal AxisName As String, ByVal startValue As Double, ByVal finValue As Double, ByVal tickValue As Double, Optional ByVal scaleType As Axis.ScaleType = Axis.ScaleType.Linear)
    Dim xStart As Double = 0
    Dim xFinish As Double = 0
    Scale = scaleType

    'When calling the Axis with only three arguments, the default scaling is Linear.
    'This works in the case that the x axis is only linear
    'A new axis created for logarithmic scaling should use the default start and finish X-axis values

    'Change x-axis start and stop values to a proper logarithmic value 
    xStart = Me.GetGraphXAxisStart(scaleType, startValue)
    xFinish = Me.GetGraphXAxisFinish(scaleType, finValue)
    Start = xStart
    Finish = xFinish
    Tick = tickValue
    Name = AxisName

    'Save new x-axis start and stop values to previous x-axis data member values
    oStart = Start
    oFinish = Finish
    oTick = Tick

    'Update length property
    UpdateLength()

  End Sub

  Public Sub New()
    'Set properties
    Start = 0
    Finish = 100
    Tick = 10
    Name = "New Axis"

    'Save new x-axis start and stop values to previous x-axis data member values
    oStart = Start
    oFinish = Finish
    oTick = Tick

    'Update length property
    UpdateLength()
  End Sub

  ''' <summary>
  ''' Reassigning through the setters tidies the saved values once more; Scale is left as it is.
  ''' </summary>
  Public Sub DefaultScale()
    Me.Start = oStart
    Me.Finish = oFinish
    Me.Tick = oTick

    'Update length property
    UpdateLength()
  End Sub

  Public Sub UpdateLength()
    Me.Length = Me.Finish - Me.Start
  End Sub

  ''' <summary>
  ''' Tidies a start value. Zero or negative input is returned unchanged, since Log10 needs a
  ''' positive argument.
  ''' </summary>
  Friend Function GetGraphXAxisStart(ByVal scalingType As ScaleType, ByVal xAxisStart As Double) As Double


    Dim exp As Double = 0
    Dim diff As Double = 0.0
    Const smallestApart As Double = 1 / 2000.0 'First couple of decimal places checked

    Dim dpCounter As Integer = 0

    'Get the start rounded to the dp of interest
    ' dp = 3
    Dim xAxisRounded As Double = 0

    ' The difference between the set value and its most representative value
    ' eg x axis start = 0.600000001 then diff = 0.000000001
    ' eg Xaxis stary = 0.50000001 then diff = 0.00000001
    Dim diff2 As Double = 0.0

    'The difference between the most representative value and its input value
    'eg Start = 0.098999 then start rounded with dp = 3 = 0.099 so most representative value is 0.099
    'diff2 = |0.099 - 0.098999| = |.000001|
    Const smallestApartFromRounded = 1 / 1000.0

    Dim myNextRepValueAbove As Double = 0
    'Start = 0.0989999
    '0.0989999 has two decimal places and the next value above is 0.099 = its rounded value
    Dim endValue As Double = xAxisStart

    Dim exp2 As Double = 0.0

    'make it the next nicest 'rounded' value outside of startFreq
    If xAxisStart <= 0 Then Return endValue
    ' exp is 10 raised to the number of leading decimal places: 0.0123 has floor(Log10) = -2, so
    ' exp = 100 and the test checks whether 1.23 is whole. A whole product means a single
    ' significant digit, rounded at its own decimal place.
    If xAxisStart < 0.1 Then
      exp = 10 ^ (System.Math.Abs(CInt(System.Math.Floor(System.Math.Log10(xAxisStart)))))
      If (xAxisStart * exp) = System.Math.Truncate(xAxisStart * exp) Then
        dpCounter = System.Math.Min(CInt(System.Math.Log10(exp)), 15)
        myNextRepValueAbove = xAxisStart
      Else
        ' Subtracting 1/2000 before rounding to 3 dp pulls the result down: 0.0123 becomes 0.0118
        ' and 0.0127 becomes 0.0122, both ending as 0.012. diff stays 0 when the value already has
        ' 3 dp.
        dpCounter = 3
        xAxisRounded = System.Math.Round(xAxisStart, dpCounter)
        diff2 = System.Math.Abs((xAxisStart - xAxisRounded))
        If diff2 > 0.0 Then
          exp2 = (10 ^ -3) / 2
          If diff2 <= exp2 Then
            diff = smallestApart
          End If
        End If
        'It is better to take the lower value as the next rep value above as if this value is in the middle of the scale,
        'then the next value should smaller than it. If it was the maximum value, then this short losses the logarithmic 
        'shape of the scale.
        myNextRepValueAbove = xAxisStart - diff
      End If
    ElseIf xAxisStart < 1 Then
      ' Here exp is 10, so a value with one decimal such as 0.5 is kept at 1 dp. Others, like
      ' 0.2567, are rounded down to 3 dp in the same way, giving 0.256.
      exp = 10 ^ (Math.Abs(CInt(System.Math.Floor(System.Math.Log10(xAxisStart)))))
      If (xAxisStart * exp) = Math.Truncate(xAxisStart * exp) Then
        dpCounter = 1
        myNextRepValueAbove = xAxisStart
      Else
        dpCounter = 3
        xAxisRounded = System.Math.Round(xAxisStart, dpCounter)
        diff2 = System.Math.Abs((xAxisStart - xAxisRounded))
        If diff2 > 0.0 Then
          exp2 = (10 ^ -3) / 2
          If diff2 < exp2 Then
            diff = smallestApart
          End If
        End If
        'It is better to take the lower value as the next rep value above as if this value is in the middle of the scale,
        'then the next value should smaller than it. If it was the maximum value, then this short losses the logarithmic 
        'shape of the scale.
        myNextRepValueAbove = xAxisStart - diff
      End If
    ElseIf xAxisStart < 10 Then
      ' Here exp is 1, so whole numbers are kept. 2.3456 becomes 2.3451 and ends as 2.345.
      exp = 10 ^ (Math.Abs(CInt(System.Math.Floor(System.Math.Log10(xAxisStart)))))
      If (xAxisStart * exp) = Math.Truncate(xAxisStart * exp) Then
        dpCounter = 0
        myNextRepValueAbove = xAxisStart
      Else
        dpCounter = 3
        xAxisRounded = System.Math.Round(xAxisStart, dpCounter)
        diff2 = System.Math.Abs((xAxisStart - xAxisRounded))
        If diff2 > 0.0 Then
          exp2 = (10 ^ -3) / 2
          If diff2 < exp2 Then
            diff = smallestApart
          End If
        End If
        'It is better to take the lower value as the next rep value above as if this value is in the middle of the scale,
        'then the next value should smaller than it. If it was the maximum value, then this short losses the logarithmic 
        'shape of the scale.
        myNextRepValueAbove = xAxisStart - diff
      End If
    Else
      ' exp is the power of ten at or below the value, e.g. 100 for 123.789. Truncating to 1 dp
      ' gives 123.7, which rounding to 1 dp leaves as 123.7. Whole numbers keep 0
      ' dp and come back unchanged.
      exp = 10 ^ (Math.Abs(CInt(System.Math.Floor(System.Math.Log10(xAxisStart)))))
      If xAxisStart > Math.Truncate(xAxisStart) Then
        dpCounter = 1
      Else
        dpCounter = 0
      End If
      myNextRepValueAbove = Math.Truncate(xAxisStart * 10) / 10
    End If


    'Make the new start value the value found out rounded to the correct decimal point
    endValue = System.Math.Round(myNextRepValueAbove, dpCounter)

    'If the difference between the rounded value and actual value is 
    'less than or equal to the nearest value with dp = dpCounter + 1
    'Take the rounded value
    If endValue <= 0 Then
      ' Rounding a very small value to dpCounter places can give 0; the unrounded candidate is
      ' returned instead.
      endValue = myNextRepValueAbove
    End If

    Return endValue

  End Function

  ''' <summary>
  ''' Tidies a finish value, mirroring GetGraphXAxisStart but rounding up to 3 dp instead of down.
  ''' Zero or negative input is returned unchanged.
  ''' </summary>
  Friend Function GetGraphXAxisFinish(ByVal scalingType As ScaleType, ByVal xAxisFinish As Double) As Double

    Dim exp2 As Double = 0
    Dim dp12 As String = ""
    Const smallestApart As Double = 1 / 2000.0 'First couple of decimal places checked
    Dim diff2 As Double = 0.0
    Dim diff As Double = 0.0

    Const smallestApartFromRounded = 1 / 1000.0

    Dim dpCounter As Integer = 0

    'Get the Finish rounded to the dp of interest
    ' dp = 3
    Dim xAxisRounded As Double = 0

    Dim myNextRepValueAbove As Double = 0
    Dim endValue As Double = xAxisFinish

    If xAxisFinish <= 0 Then Return endValue
    If xAxisFinish < 0.1 Then
      exp2 = 10 ^ (Math.Abs(CInt(System.Math.Floor(System.Math.Log10(xAxisFinish)))))
      If (xAxisFinish * exp2) = Math.Truncate(xAxisFinish * exp2) Then
        dpCounter = 2
        myNextRepValueAbove = xAxisFinish
      Else
        dpCounter = 3
        xAxisRounded = System.Math.Round(xAxisFinish, dpCounter)
        ' Unlike the start, diff2 keeps its sign, so 1/2000 is added only when rounding went down.
        ' 0.0123 becomes 0.0128 and ends as 0.013, while 0.0127 already rounds to 0.013.
        diff2 = (xAxisFinish - xAxisRounded)
        If diff2 > 0.0 Then
          Dim exp3 As Double = (10 ^ -3) / 2
          If diff2 < exp3 Then
            diff = smallestApart
          End If
        End If
        'It is better to take the higher value as the next rep value above as if this value is in the middle of the scale,
        'then the next value should higher than it. If it was the maximum value, then this short finish points limit the logarithmic 
        'shape of the scale.
        myNextRepValueAbove = xAxisFinish + diff
      End If
    ElseIf xAxisFinish < 1 Then
      exp2 = 10 ^ (Math.Abs(CInt(System.Math.Floor(System.Math.Log10(xAxisFinish)))))
      If (xAxisFinish * exp2) = Math.Truncate(xAxisFinish * exp2) Then
        dpCounter = 1
        myNextRepValueAbove = xAxisFinish
      Else
        dpCounter = 3
        xAxisRounded = System.Math.Round(xAxisFinish, dpCounter)
        diff2 = (xAxisFinish - xAxisRounded)
        If diff2 > 0.0 Then
          Dim exp3 As Double = (10 ^ -3) / 2

          If diff2 < exp3 Then
            diff = smallestApart
          End If
        End If
        'It is better to take the higher value as the next rep value above as if this value is in the middle of the scale,
        'then the next value should higher than it. If it was the maximum value, then this short finish points limit the logarithmic 
        'shape of the scale.
        myNextRepValueAbove = xAxisFinish + diff
      End If
    ElseIf xAxisFinish < 10 Then
      exp2 = 10 ^ (Math.Abs(CInt(System.Math.Floor(System.Math.Log10(xAxisFinish)))))
      If (xAxisFinish * exp2) = Math.Truncate(xAxisFinish * exp2) Then
        dpCounter = 0
        myNextRepValueAbove = xAxisFinish
      Else
        dpCounter = 3
        xAxisRounded = System.Math.Round(xAxisFinish, dpCounter)
        diff2 = (xAxisFinish - xAxisRounded)
        If diff2 > 0.0 Then
          Dim exp3 As Double = (10 ^ -3) / 2
          If diff2 < exp3 Then
            diff = smallestApart
          End If
        End If
        'It is better to take the higher value as the next rep value above as if this value is in the middle of the scale,
        'then the next value should higher than it. If it was the maximum value, then this short finish points limit the logarithmic 
        'shape of the scale.
        myNextRepValueAbove = xAxisFinish + diff
      End If
    Else
      exp2 = 10 ^ (Math.Abs(CInt(System.Math.Floor(System.Math.Log10(xAxisFinish)))))
      ' Above 10 a fractional finish is also rounded up to 3 dp, e.g. 123.4562 becomes 123.457. A
      ' whole finish is returned as is.
      If xAxisFinish > Math.Truncate(xAxisFinish) Then
        dpCounter = 3
        xAxisRounded = System.Math.Round(xAxisFinish, dpCounter)
        diff2 = (xAxisFinish - xAxisRounded)
        If diff2 > 0.0 Then
          Dim exp3 As Double = (10 ^ -3) / 2
          If diff2 < exp3 Then
            diff = smallestApart
          End If
        End If
        'It is better to take the higher value as the next rep value above as if this value is in the middle of the scale,
        'then the next value should higher than it. If it was the maximum value, then this short finish points limit the logarithmic 
        'shape of the scale.
        myNextRepValueAbove = xAxisFinish + diff
      Else
        dpCounter = 0
        myNextRepValueAbove = xAxisFinish
      End If
    End If

    'Make the new start value the value found out rounded to the correct decimal point
    'If the difference between the rounded value and actual value is 
    'less than or equal to the nearest value with dp = dpCounter + 1
    'Take the rounded value
    endValue = System.Math.Round(myNextRepValueAbove, dpCounter)

    If endValue <= 0 Then
      endValue = myNextRepValueAbove
    End If

    Return endValue

  End Function

End Class

'***********************************************************************************

Public Module GraphFunctions

  ''' <summary>
  ''' Returns a step of about range / targetSteps, snapped to a tidy multiple of a power of ten.
  ''' Both arguments must be positive for Log10 to give a finite exponent. For example, range 100 in
  ''' 7 steps gives 14.29, exponent 1, mantissa 1.43 rounding up to 2, so the step is 20.
  ''' </summary>
  Public Function CalcStepSize(ByVal range As Double, ByVal targetSteps As Integer) As Double
    'First we calculate the "unnormalized" step, this is just so our steps don't end up like
    '1.00001, 2.00001, 3.00001 etc.
    Dim tempStep As Double = range / targetSteps

    'Get the exponent of the step.
    Dim tempStepExponent As Double = Math.Floor(Math.Log10(tempStep))
    'Get the power of the exponent --> 10^12 = Math.Pow(10, 12)
    'The normalized step will then be a value between 0 and 10, basically a number
    'with the same "numerical" value as the "unnormalized" step, but without the exponent
    'part (a "basic" value from 0 to 10)
    Dim tempStepPow As Double = 10 ^ tempStepExponent
    Dim normalizedStep As Integer = CInt(Math.Ceiling(tempStep / tempStepPow)) 'Math.Ceiling rounds the mantissa up to a whole number
    ' Mantissas above 5 become 10, 3 to 5 become 5, and 2 stays 2; 1 or less passes through. Range
    ' 100 in 3 steps gives mantissa 3.33, rounded up to 4, so the step is 50.
    If normalizedStep > 5 Then
      normalizedStep = 10
    ElseIf normalizedStep > 2 Then
      normalizedStep = 5
    ElseIf normalizedStep > 1 Then
      normalizedStep = 2
    End If

    Return normalizedStep * tempStepPow
  End Function

  ''' <summary>
  ''' Returns a finer tick spacing for a positive tick, e.g. 10 gives 2, 20 gives 5 and 50 gives 10.
  ''' </summary>
  Public Function GetSmallerTick(ByVal tick As Double) As Double

    ' CInt rounds Log10 to the nearest whole, not down, so the mantissa lies roughly between 0.3
    ' and 3.2. For 50 the exponent is 2 and the mantissa 0.5.
    Dim normalizedTickExponent As Integer = CInt(Math.Log10(tick))
    Dim TickAnswer As Double = 0

    ' Math.Round rounds halves to even, so a mantissa of 0.5 counts as 0. A mantissa outside 0 to
    ' 5 leaves TickAnswer at 0, and the result is 0.
    Select Case CInt(System.Math.Round((tick / (10 ^ normalizedTickExponent))))
      Case 0 : TickAnswer = 0.1
      Case 1 : TickAnswer = 0.2
      Case 2 To 3 : TickAnswer = 0.5
      Case 4 To 5 : TickAnswer = 1
    End Select

    Return TickAnswer * System.Math.Pow(10, normalizedTickExponent)

  End Function

  ''' <summary>
  ''' Coarser counterpart of GetSmallerTick with the same mantissa rounding: 10 gives 20, 20 gives
  ''' 50 and 50 gives 100.
  ''' </summary>
  Function GetLargerTick(ByVal tick As Double) As Double

    Dim normalizedTickExponent As Integer = CInt(Math.Log10(tick))
    Dim normalizedTick As Integer = CInt(System.Math.Round((tick / (10 ^ normalizedTickExponent))))
    Dim TickAnswer As Double = 0

    Select Case normalizedTick
      Case 0 : TickAnswer = 1
      Case 1 : TickAnswer = 2
      Case 2 To 3 : TickAnswer = 5
      Case 4 To 5 : TickAnswer = 10
    End Select

    Return TickAnswer * System.Math.Pow(10, normalizedTickExponent)

  End Function

End Module
