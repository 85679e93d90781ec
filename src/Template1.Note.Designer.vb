Partial Class Template1
    Inherits GrapeCity.Win.MultiRow.Template

    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
End Class
