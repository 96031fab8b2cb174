Namespace Global.Belsara.DocumentObjects

''' <summary>
''' Values are explicit from 0 to 3; ReturnMainMenu skips saving only for 新規 documents already
''' evaluated.
''' </summary>
Public Enum ProjectFileModeKeys
    新規 = 0
    変更 = 1
    建設 = 2
    変更建設 = 3
End Enum

End Namespace
