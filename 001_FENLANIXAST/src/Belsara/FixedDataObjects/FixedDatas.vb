Namespace Global.Belsara.FixedDataObjects

''' <summary>
''' プログラム全体で共有する固定データです。
''' </summary>
Public Class FixedDatas
    ''' <summary>
    ''' Shared auto-implemented read-only properties. Each one is created once, when the class is
    ''' first used. Every caller gets those same collection instances.
    ''' </summary>
    Public Shared ReadOnly Property DisplayItemTypes As New DisplayItemTypeCollection()
    Public Shared ReadOnly Property EvaluationItemTypes As New EvaluationItemTypeCollection()
    Public Shared ReadOnly Property ConstructionDetailTypes As New ConstructionDetailTypeCollection()
End Class

End Namespace
