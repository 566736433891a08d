''' <summary>
'''1回分のジャンプのデータ
''' </summary>
Public Class ClassRecord
    ''' <summary>
    ''' 記録時刻
    ''' </summary>
    Public Property RecordTime As DateTime

    ''' <summary>
    ''' 接地時間[milisecond]
    ''' </summary>
    Public Property GroundingTime_msec As Integer

    ''' <summary>
    ''' 滞空時間[milisecond]
    ''' </summary>
    Public Property FlightTime_msec As Integer

    ''' <summary>
    ''' バネ定数[G/sec]
    ''' </summary>
    Public Property SpringModulus As Double

    ''' <summary>
    ''' 高さ[cm]
    ''' </summary>
    Public Property Height_cm As Double

    ''' <summary>
    ''' リバウンドジャンプ指標 RSI=h(m)/t(s)
    ''' </summary>
    Public Property RJIndex As Double

    ''' <summary>
    ''' Gravity in m/s² is used only for the height formula below.
    ''' </summary>
    Private Const GravitationalAcceleration As Double = 9.8

    Public Sub New(_record_time As DateTime, _grounding_time_msec As Integer, _flight_time_msec As Integer)

        RecordTime = _record_time
        GroundingTime_msec = _grounding_time_msec
        FlightTime_msec = _flight_time_msec

        ' Time in the air is split evenly between rising and falling, so h = g·t²/8 in metres,
        ' then ×100 for cm; e.g. 500 ms gives 0.25·9.8/8 = 0.30625 m = 30.625 cm.
        Height_cm = ((_flight_time_msec / 1000.0) ^ 2 * GravitationalAcceleration / 8) * 100.0

        ' A ground time of zero or less leaves both ratios at 0 instead of dividing by it.
        If _grounding_time_msec > 0 Then
            ' VB "/" yields Double, so 500 ms flight over 200 ms ground gives 2.5.
            SpringModulus = (_flight_time_msec / _grounding_time_msec)
            ' Metres over seconds: 30.625 cm and 200 ms give 0.30625/0.2 ≈ 1.53.
            RJIndex = (Height_cm / 100.0) / (_grounding_time_msec / 1000.0)
        Else
            SpringModulus = 0
            RJIndex = 0
        End If
    End Sub
End Class
