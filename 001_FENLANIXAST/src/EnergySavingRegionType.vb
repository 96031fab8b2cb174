''' <summary>
''' 省エネルギー基準の地域区分
''' </summary>
Public Class EnergySavingRegionType

    ''' <summary>地域区分(値は区分の番号)</summary>
    Public Enum Keys
        ''' <summary>
        ''' None (0) means unset; every other member equals its region number.
        ''' </summary>
        [None] = 0
        地域1 = 1
        地域2 = 2
        地域3 = 3
        地域4 = 4
        地域5 = 5
        地域6 = 6
        地域7 = 7
        地域8 = 8
    End Enum

End Class
