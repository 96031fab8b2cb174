Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' No values are set, so they count from 0 in declaration order.
''' </summary>
Public Enum AssessItemKeys
    構造の安定
    火災時の安全
    劣化の軽減
    維持管理
    更新対策
    温熱環境
    空気環境
    光視環境
    高齢者_専用
    高齢者_共用
    防犯
    音環境
    長期使用構造等_可変性
End Enum

End Namespace
