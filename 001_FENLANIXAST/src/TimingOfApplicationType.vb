''' <summary>
''' Application-timing values with the explicit codes 4 and 7.
''' </summary>
Public Enum TimingOfApplicationType
    長期優良住宅建築等計画の認定後 = 4
    長期優良住宅建築等計画の認定後_施行規則改正_平成28年9月30日未満の計画 = 7
End Enum
