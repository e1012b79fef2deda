''' <summary>
''' One count interval, from startAtDate inclusive to endAtDate exclusive. Each vehicle counter is
''' approach (eb, wb, nb, sb), movement (u, l, t, r) and class: _c, _t, _m and _b for classes 1 to
''' 4. The p1 and p2 counters are the two pedestrian crossings of each approach.
''' </summary>
Public Class SimpleRow
    ''' <summary>
    ''' Both times are read back only through getTimePeriod, whose "h:mm tt" format drops the date,
    ''' so an interval that crosses midnight reads e.g. "11:45 PM - 12:00 AM".
    ''' </summary>
    Public startAtDate As Date
    Public endAtDate As Date
    Public total As Integer
    Public movingTotal As Integer

    ''' <summary>
    ''' Each name is approach plus movement plus class suffix. The per-movement getters add the four
    ''' classes of one movement, and the per-class getters add the sixteen movements of one class.
    ''' For example, ebt_c = 7 and ebt_t = 1 give getTotalVehiclesEB_T = 8, getTotal_C counting 7 of
    ''' them and getTotal_T counting 1.
    ''' </summary>
    Public ebu_c, ebl_c, ebt_c, ebr_c, ebu_t, ebl_t, ebt_t, ebr_t, ebu_m, ebl_m, ebt_m, ebr_m, ebu_b, ebl_b, ebt_b, ebr_b As Integer
    Public wbu_c, wbl_c, wbt_c, wbr_c, wbu_t, wbl_t, wbt_t, wbr_t, wbu_m, wbl_m, wbt_m, wbr_m, wbu_b, wbl_b, wbt_b, wbr_b As Integer
    Public nbu_c, nbl_c, nbt_c, nbr_c, nbu_t, nbl_t, nbt_t, nbr_t, nbu_m, nbl_m, nbt_m, nbr_m, nbu_b, nbl_b, nbt_b, nbr_b As Integer
    Public sbu_c, sbl_c, sbt_c, sbr_c, sbu_t, sbl_t, sbt_t, sbr_t, sbu_m, sbl_m, sbt_m, sbr_m, sbu_b, sbl_b, sbt_b, sbr_b As Integer
    ''' <summary>
    ''' These are kept apart from the 64 vehicle counters, and only getTotalPedestrians reads them.
    ''' </summary>
    Public ebp1, ebp2, wbp1, wbp2, nbp1, nbp2, sbp1, sbp2 As Integer

    ''' <summary>
    ''' The label of column A, e.g. "7:00 AM - 7:15 AM".
    ''' </summary>
    Public Function getTimePeriod() As String
        ' "h" has no leading zero and "tt" uses the current culture's designators, so noon gives
        ' "12:00 PM".
        Return startAtDate.ToString("h:mm tt") & " - " & endAtDate.ToString("h:mm tt")
    End Function

    ''' <summary>
    ''' Each of the sixteen movement getters adds the same four class counters of its movement.
    ''' </summary>
    Public Function getTotalVehiclesEB_U() As Integer
        Return ebu_c + ebu_t + ebu_m + ebu_b
    End Function
    Public Function getTotalVehiclesEB_L() As Integer
        Return ebl_c + ebl_t + ebl_m + ebl_b
    End Function
    Public Function getTotalVehiclesEB_T() As Integer
        Return ebt_c + ebt_t + ebt_m + ebt_b
    End Function
    Public Function getTotalVehiclesEB_R() As Integer
        Return ebr_c + ebr_t + ebr_m + ebr_b
    End Function

    Public Function getTotalVehiclesWB_U() As Integer
        Return wbu_c + wbu_t + wbu_m + wbu_b
    End Function
    Public Function getTotalVehiclesWB_L() As Integer
        Return wbl_c + wbl_t + wbl_m + wbl_b
    End Function
    Public Function getTotalVehiclesWB_T() As Integer
        Return wbt_c + wbt_t + wbt_m + wbt_b
    End Function
    Public Function getTotalVehiclesWB_R() As Integer
        Return wbr_c + wbr_t + wbr_m + wbr_b
    End Function

    Public Function getTotalVehiclesNB_U() As Integer
        Return nbu_c + nbu_t + nbu_m + nbu_b
    End Function
    Public Function getTotalVehiclesNB_L() As Integer
        Return nbl_c + nbl_t + nbl_m + nbl_b
    End Function
    Public Function getTotalVehiclesNB_T() As Integer
        Return nbt_c + nbt_t + nbt_m + nbt_b
    End Function
    Public Function getTotalVehiclesNB_R() As Integer
        Return nbr_c + nbr_t + nbr_m + nbr_b
    End Function

    Public Function getTotalVehiclesSB_U() As Integer
        Return sbu_c + sbu_t + sbu_m + sbu_b
    End Function
    Public Function getTotalVehiclesSB_L() As Integer
        Return sbl_c + sbl_t + sbl_m + sbl_b
    End Function
    Public Function getTotalVehiclesSB_T() As Integer
        Return sbt_c + sbt_t + sbt_m + sbt_b
    End Function
    Public Function getTotalVehiclesSB_R() As Integer
        Return sbr_c + sbr_t + sbr_m + sbr_b
    End Function

    ''' <summary>
    ''' Each class getter adds that class across all sixteen approach-movement pairs.
    ''' </summary>
    Public Function getTotal_C() As Integer
        Return ebu_c + ebl_c + ebt_c + ebr_c + wbu_c + wbl_c + wbt_c + wbr_c + nbu_c + nbl_c + nbt_c + nbr_c + sbu_c + sbl_c + sbt_c + sbr_c
    End Function
    Public Function getTotal_T() As Integer
        Return ebu_t + ebl_t + ebt_t + ebr_t + wbu_t + wbl_t + wbt_t + wbr_t + nbu_t + nbl_t + nbt_t + nbr_t + sbu_t + sbl_t + sbt_t + sbr_t
    End Function
    Public Function getTotal_M() As Integer
        Return ebu_m + ebl_m + ebt_m + ebr_m + wbu_m + wbl_m + wbt_m + wbr_m + nbu_m + nbl_m + nbt_m + nbr_m + sbu_m + sbl_m + sbt_m + sbr_m
    End Function
    Public Function getTotal_B() As Integer
        Return ebu_b + ebl_b + ebt_b + ebr_b + wbu_b + wbl_b + wbt_b + wbr_b + nbu_b + nbl_b + nbt_b + nbr_b + sbu_b + sbl_b + sbt_b + sbr_b
    End Function

    ''' <summary>
    ''' All 64 vehicle counters. Pedestrians are not vehicles and are left out.
    ''' </summary>
    Public Function getTotalVehicles() As Integer
        ' The four class totals together cover each vehicle counter exactly once, so this equals
        ' the sum of the sixteen movement getters.
        Return getTotal_C() + getTotal_T() + getTotal_M() + getTotal_B()
    End Function

    ''' <summary>
    ''' This adds the two crossings of each of the four approaches.
    ''' </summary>
    Public Function getTotalPedestrians() As Integer
        Return ebp1 + ebp2 + wbp1 + wbp2 + nbp1 + nbp2 + sbp1 + sbp2
    End Function
End Class
