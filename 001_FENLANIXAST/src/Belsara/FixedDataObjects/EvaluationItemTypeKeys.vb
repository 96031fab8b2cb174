Namespace Global.Belsara.FixedDataObjects

Public Enum EvaluationItemTypeKeys
    ''' <summary>
    ''' No values are set, so None is 0 and the rest count up in declaration order, not by item
    ''' number.
    ''' </summary>
    [None]
    光視7_1
    空気6_3
    長期要否
    火災2_5
    火災2_6
    火災2_1
    火災2_2
    火災2_3
    火災2_4
    火災2_7
    維持4_4
    空気6_1
    空気6_2
    高齢9_1
    高齢9_2
    防犯10_1
    音8_1
    音8_2
    音8_3
    音8_4
    温熱5_1
    温熱5_2
    維持4_1
End Enum

End Namespace
