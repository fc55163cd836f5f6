'把报表数据按 Excel 样板输出为 .xls 文件；编辑 Excel 样板
Public Module modOutExcel

    ''' <summary>
    ''' 按样板 cYbFile 输出报表到 cOutFile：aSxZdmc 为输出列 (名称, 字段)，oDtView 为数据。
    ''' 返回 1 成功，0 不提示地放弃，-1 出错。
    ''' </summary>
    Public Function z_OutputExcel(ByVal aSxZdmc(,) As String, ByVal cYbFile As String, ByVal cTitleText As String,
                                  ByVal cOutFile As String, ByVal oWaitMess As Label, ByVal oDtView As DataView,
                                  ByVal lSumRow As Boolean, ByVal nRptType As Integer, ByVal cTitle2 As String,
                                  Optional ByVal nSheetNum As Integer = 1, Optional ByVal aEndNote() As String = Nothing,
                                  Optional ByVal cStatiCol As Object = Nothing, Optional ByVal nBt2Num As Integer = 0) As Integer
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' 创建或修改 Excel 样板 cYbFile（第 4 行为列名 aSxZdmc），并打开让用户设计。
    ''' 返回 1 成功，0 不提示地放弃，-1 出错。
    ''' </summary>
    Public Function z_OutExce_Yb(ByVal lModiHead As Boolean, ByVal lAddCaption As Boolean, ByVal aSxZdmc(,) As String,
                                 ByVal cYbFile As String, ByVal cCaptionText As String, ByVal oWaitMess As Label,
                                 ByVal nRowOneNum As Integer) As Integer
        Throw New NotImplementedException()
    End Function
End Module
