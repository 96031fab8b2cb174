''' <summary>
''' 作業ページのコンテナ。申請書は ApplicationContainer、ほかは ContainerFormBase が収めます。
''' </summary>
Public Enum WorkPageContainerKeys
    申請書
    住棟
    住戸
    長期
    結果確認
    液状化
End Enum
