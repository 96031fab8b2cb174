Imports FENLANIX.AST
Imports System.ComponentModel
Imports Belsara.FixedDataObjects
Imports Belsara.CommandObjects
Imports Belsara.VirtualExcel
Imports Belsara.ExcelLateBinding
Imports Belsara.BaseCollections
Imports Belsara.PrintDocumentObjects
Imports Belsara.DialogObjects
Imports Belsara.UserControlObjects

Namespace Global.Belsara.DocumentObjects

Public Enum DocumentUnitThermalPrimaryEnergyKeys
    等級
    地域区分
    認定書等_活用
    認定書等_活用_住宅部分
    適用する基準_性能基準
    適用する基準_一次エネルギー消費量_表示
    適用する基準_一次エネルギー消費量_値
    基準1_面積_床面積合計_Web
    基準1_面積_主居室面積_Web
    基準1_面積_その他居室_Web
    基準1_外皮_性能基準
    基準1_外皮_仕様基準
    基準1_外皮_断熱性能等_Web
    基準1_暖冷房_暖房方式_Web
    基準1_暖冷房_冷房方式_Web
    基準1_換気_換気設備方式_Web
    基準1_換気_熱交換型換気設備_Web
    基準1_給湯_給湯熱源機_Web
    基準1_給湯_配管_Web
    基準1_給湯_水栓_Web
    基準1_給湯_浴槽_Web
    基準1_給湯_太陽熱給湯装置_Web
    基準1_照明_照明設備_Web
    基準1_発電_太陽光発電の採用_Web
    基準1_発電_コージェネレーション_Web
    適用する基準_仕様基準
    基準2_外皮_適用する基準_性能基準
    基準2_外皮_適用する基準_仕様基準
    基準2_暖冷房_暖房方式_ダクト式セントラル空調機
    基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_石油
    基準2_暖冷房_暖房方式_温水暖房用パネルラジエター_ガス
    基準2_暖冷房_暖房方式_密閉式石油ストーブ
    基準2_暖冷房_暖房方式_ルームエアコン
    基準2_暖冷房_冷房方式_ダクト式セントラル空調機
    基準2_暖冷房_冷房方式_ルームエアコン
    基準2_換気_換気設備方式
    基準2_換気_熱交換型換気設備
    基準2_給湯_給湯熱源機_石油
    基準2_給湯_給湯熱源機_ガス
    基準2_照明_照明設備
    認定書等_製造者認証
    認定書等_型式認定
    認定書等_特認
    認定書等_認定番号
    認定書等_認定番号2
End Enum

End Namespace
