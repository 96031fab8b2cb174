Namespace My.Resources

    ''' <summary>
    ''' プログラムの画像とアイコン（My Project/Resources.resx）。画像はどれも空白の代わりのものです。
    ''' </summary>
    Friend Module Resources

        Private _resourceManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If _resourceManager Is Nothing Then
                    _resourceManager = New Global.System.Resources.ResourceManager("FENLANIX.AST.Resources", GetType(Resources).Assembly)
                End If
                Return _resourceManager
            End Get
        End Property

        Friend ReadOnly Property DocumentText As Bitmap
            Get
                Return CType(ResourceManager.GetObject("DocumentText"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SaveDocument As Bitmap
            Get
                Return CType(ResourceManager.GetObject("SaveDocument"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Help As Bitmap
            Get
                Return CType(ResourceManager.GetObject("Help"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Excel As Bitmap
            Get
                Return CType(ResourceManager.GetObject("Excel"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FolderOpen As Bitmap
            Get
                Return CType(ResourceManager.GetObject("FolderOpen"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 評価済み As Bitmap
            Get
                Return CType(ResourceManager.GetObject("評価済み"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 汎用フレーム As Bitmap
            Get
                Return CType(ResourceManager.GetObject("汎用フレーム"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 動作モード_新規 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("動作モード_新規"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 動作モード_変更 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("動作モード_変更"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 動作モード_建設申請 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("動作モード_建設申請"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 動作モード_変更建設申請 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("動作モード_変更建設申請"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 長期_42x36 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("長期_42x36"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸評価項目選択_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸評価項目選択_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 変更設計_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("変更設計_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 申請書_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("申請書_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 構成図_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("構成図_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_音_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_音_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_防犯_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_防犯_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_高齢者_共用_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_高齢者_共用_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_高齢者_専用_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_高齢者_専用_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_光視_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_光視_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_空気環境_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_空気環境_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_温熱_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_温熱_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_更新_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_更新_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_維持管理_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_維持管理_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住戸_火災_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住戸_火災_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 結果確認_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("結果確認_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住棟_更新_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住棟_更新_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住棟_維持管理_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住棟_維持管理_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住棟_劣化_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住棟_劣化_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住棟_火災_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住棟_火災_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property 住棟_構造_42x42 As Bitmap
            Get
                Return CType(ResourceManager.GetObject("住棟_構造_42x42"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Diagram_Grouping As Bitmap
            Get
                Return CType(ResourceManager.GetObject("Diagram_Grouping"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Save As Bitmap
            Get
                Return CType(ResourceManager.GetObject("Save"), Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FENLANIX_App As Icon
            Get
                Return CType(ResourceManager.GetObject("FENLANIX_App"), Icon)
            End Get
        End Property

        Friend ReadOnly Property FENLANIX_Doc As Icon
            Get
                Return CType(ResourceManager.GetObject("FENLANIX_Doc"), Icon)
            End Get
        End Property

    End Module

End Namespace
