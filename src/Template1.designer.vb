<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(True)> _
Partial Public Class Template1
    Inherits GrapeCity.Win.MultiRow.Template

    Public Sub New()
        InitializeComponent()
    End Sub

    'インスタンスが解放されたときにインスタンスを解放 (解放されていないリソースを解放) します。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'コンポーネント エディターで必要です。
    'コンポーネント エディターを使用して変更できます。
    'コード エディターを使用して変更しないでください。

    Private components As System.ComponentModel.IContainer

    Private CHS1 As GrapeCity.Win.MultiRow.ColumnHeaderSection
    Friend WithEvents lblKey As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblName As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell3 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell4 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell5 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell6 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell7 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell8 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell9 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell10 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell11 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell13 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell14 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell15 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell16 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell17 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell18 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell19 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell20 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell21 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblKOSU_HI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblKOSU_ZHI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblKYAKU_HI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblKYAKU_ZHI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblURKEI_HI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblURKEI_NEBI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblURKEI_ZHI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblSORI_HI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblSORI_ZHI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblYOS_SHI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblKOSU As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblKOSU_KYA As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblKYAKU As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell36 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblURKEI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblURKEI_KYA As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblURKEI_KOU As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblSORI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblSORI_RITU As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblYOS_UHI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell43 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell44 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell45 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell46 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell47 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell48 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell49 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblHKEYSub As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblHKEY As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblHNM As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell22 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell2 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell12 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblZKOSU As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblZDKEI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblKAITEN As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblSONEKI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell27 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell32 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell33 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell34 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell35 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell37 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell38 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell39 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents LabelCell40 As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblZUKEI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblSYOUKA As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblYOS_ZHI As GrapeCity.Win.MultiRow.LabelCell
    Friend WithEvents lblZDKEI_HI As GrapeCity.Win.MultiRow.LabelCell

End Class
