''' <summary>
''' 作業ページのコンテナ（メインウィンドウのボタンの区分）。申請書は ApplicationContainer、ほかは ContainerFormBase が収めます。
''' </summary>
Public Enum WorkPageContainerKeys
    申請書
    住棟
    住戸_火災
    住戸_温熱環境
    住戸_空気
    住戸_光視環境
    住戸_音
    住戸
    長期
    結果確認
    液状化
End Enum
