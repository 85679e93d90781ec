' 仮: グリッドの担当が置き換える
Namespace GrapeCity.Win.MultiRow
    Public Class Template
        Inherits System.ComponentModel.Component
    End Class
    Public Class LabelCell
    End Class
    Public Class ColumnHeaderSection
    End Class
    Public Class CellStyle
    End Class
    Public Class Border
    End Class
End Namespace
