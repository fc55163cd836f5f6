' Runs jobs from modLjwjManager and modFilesOut on background threads, at most six at once, one
' per slot of za_AsyncThread. Each public entry point packs its arguments into a struPara on the
' calling thread, passing rows through DataBase helpers and copying tables and arrays, then tags
' it with an enuMethod value and hands it to z_NewThread. z_NewThread takes the first free slot
' and starts a thread on the matching private one-argument Sub. It returns that slot index, -1
' when all slots are busy, or -2 if creating or starting the thread throws. Three of the worker
' Subs pass the stored fields on to modLjwjManager or modFilesOut, and every worker ends with
' z_EndShow.
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Threading
Imports dllEvrerel_cj
Imports dllEvrerel_cj.Enums
Imports dllEvrerel_cj.forMain_

Public Class claDatumBus_1
    ''' <summary>
    ''' Highest slot index, so the array holds six slots, 0 through 5.
    ''' </summary>
    Private Const con_MaxIndex As Integer = 5
    ''' <summary>
    ''' A slot is free when it is Nothing or its thread is no longer alive; z_NewThread reuses it
    ''' then.
    ''' </summary>
    Public Shared za_AsyncThread(con_MaxIndex) As Threading.Thread

    ''' <summary>
    ''' Queues a modLjwjManager.z_FjCopy job and returns the slot index from z_NewThread, or -1 or
    ''' -2. aFNames must not be Nothing, since Clone is called on it without a check. The clone is a
    ''' shallow array copy, so later changes to the caller's array do not reach the worker.
    ''' </summary>
    Public Shared Function z_FjCopy(ByVal cTargetF As String, ByVal cBmc As String, _
            ByVal cRqsj As String, ByVal aFNames() As String, _
            ByVal oWj8RowV As DataRowView) As Integer
        Dim oStru1 As struPara
        oStru1.cPara1 = cTargetF
        oStru1.cPara2 = cBmc
        oStru1.cPara3 = cRqsj
        oStru1.aPara1 = aFNames.Clone()

        oStru1.oWj8RowV = DataBase.NewRowView(oWj8RowV)

        oStru1.enMethodName = enuMethod.z_FjCopy
        ' struPara is a value type: Start boxed its own copy for the worker, so the nThreadIndex
        ' assigned here exists only in this method's copy, and the worker's copy holds 0.
        oStru1.nThreadIndex = z_NewThread(oStru1)

        Return oStru1.nThreadIndex
    End Function

    ''' <summary>
    ''' Queues a modLjwjManager.z_FjManga job. oLjwjTable and aTempNewFj may be Nothing and then
    ''' stay Nothing; otherwise the table is copied with DataTable.Copy and the array is cloned.
    ''' oFileManagerForm is not stored, and the worker passes Nothing in its place.
    ''' </summary>
    Public Shared Function z_FjManga(ByVal oFileManagerForm As forFileMana_, _
            ByVal oWj8RowV As DataRowView, ByVal oWj1Row As DataRow, _
            ByVal oLjwjTable As DataTable, ByVal cAddFiles_jh As String, _
            ByVal aTempNewFj() As String, ByVal IsMove As Boolean, ByVal nFlag As Integer, _
            ByVal IsChanYhmc As Boolean) As Integer
        Dim oStru1 As struPara

        oStru1.oWj8RowV = DataBase.NewRowView(oWj8RowV)
        oStru1.oRow = DataBase.NewRow(oWj1Row)
        If oLjwjTable IsNot Nothing Then
            oStru1.oTable = oLjwjTable.Copy
        Else
            oStru1.oTable = Nothing
        End If
        oStru1.cPara1 = cAddFiles_jh
        If aTempNewFj IsNot Nothing Then
            oStru1.aPara1 = aTempNewFj.Clone()
        Else
            oStru1.aPara1 = Nothing
        End If

        oStru1.lPara1 = IsMove
        oStru1.nPara1 = nFlag
        oStru1.lPara2 = IsChanYhmc

        oStru1.enMethodName = enuMethod.z_FjManga
        oStru1.nThreadIndex = z_NewThread(oStru1)

        Return oStru1.nThreadIndex
    End Function

    ''' <summary>
    ''' Queues a z_OutputXxk2 job. ToTable copies only the rows the view currently shows, in its
    ''' current order, so later filter or sort changes on the form do not reach the worker. oDtView1
    ''' must not be Nothing.
    ''' </summary>
    Public Shared Function z_OutputXxk2(ByVal enXmqx0 As Integer, ByVal nXxkbh0 As Integer, _
            ByVal cBmc0 As String, ByVal cWjfl0 As String, ByVal InclLjwj As Boolean, _
            ByVal IsMove As Boolean, ByVal HoldWjfl As Boolean, _
            ByVal IsSq As Boolean, ByVal oWj8RowV1 As DataRowView, _
            ByVal cBmc1 As String, ByVal oDtView1 As DataView, _
            ByVal oFileManagerForm As forFileMana_) As Integer
        Dim oStru1 As struPara

        oStru1.nPara1 = enXmqx0
        oStru1.nPara2 = nXxkbh0
        oStru1.cPara1 = cBmc0
        oStru1.cPara2 = cWjfl0
        oStru1.cPara3 = cBmc1
        oStru1.lPara1 = InclLjwj
        oStru1.lPara2 = IsMove
        oStru1.lPara3 = HoldWjfl
        oStru1.lPara4 = IsSq
        oStru1.oWj8RowV = DataBase.NewRowView(oWj8RowV1)
        oStru1.oTable = oDtView1.ToTable
        oStru1.enMethodName = enuMethod.z_OutputXxk2
        oStru1.nThreadIndex = z_NewThread(oStru1)
        ' With IsMove, the form's selection view is updated here on the calling thread, after the
        ' snapshot and once the worker has started.
        If IsMove AndAlso oStru1.nThreadIndex >= 0 Then
            Dim aRqsj() As String
            aRqsj = modDeleteFile.z_GetRqsjArr(oDtView1)
            oFileManagerForm.DelSeleDtView(aRqsj, False)
        End If

        Return oStru1.nThreadIndex
    End Function

    ''' <summary>
    ''' Queues a z_OutputEvrerel job, with cXmlFile1 in cPara1 and cBmc1 in cPara4. Selected rows
    ''' are removed under the same rule as in z_OutputXxk2.
    ''' </summary>
    Public Shared Function z_OutputEvrerel(ByVal oWj8RowV1 As DataRowView, ByVal cBmc1 As String, _
            ByVal oDtView1 As DataView, ByVal cXmlFile1 As String, _
            ByVal zc_Target As String, ByVal lIncludeFj As Boolean, _
            ByVal IsMove As Boolean, ByVal IsSq As Boolean, _
            ByVal oFileManagerForm As forFileMana_) As Integer
        Dim oStru1 As struPara

        oStru1.oWj8RowV = DataBase.NewRowView(oWj8RowV1)
        oStru1.oTable = oDtView1.ToTable
        oStru1.cPara1 = cXmlFile1
        oStru1.cPara3 = zc_Target
        oStru1.cPara4 = cBmc1
        oStru1.lPara1 = lIncludeFj
        oStru1.lPara2 = IsMove
        oStru1.lPara3 = IsSq
        oStru1.enMethodName = enuMethod.z_OutputEvrerel
        oStru1.nThreadIndex = z_NewThread(oStru1)
        If IsMove AndAlso oStru1.nThreadIndex >= 0 Then
            Dim aRqsj() As String
            aRqsj = modDeleteFile.z_GetRqsjArr(oDtView1)
            oFileManagerForm.DelSeleDtView(aRqsj, False)
        End If

        Return oStru1.nThreadIndex
    End Function

    ''' <summary>
    ''' Queues a modFilesOut.z_OutputFj job. The worker passes DefaultView of the ToTable copy, so
    ''' it gets the rows in the order the caller's view had them.
    ''' </summary>
    Public Shared Function z_OutputFj(ByVal oWj8RowV1 As DataRowView, _
            ByVal oDtView1 As DataView, ByVal zc_Target As String) As Integer
        Dim oStru1 As struPara

        oStru1.oWj8RowV = DataBase.NewRowView(oWj8RowV1)
        oStru1.oTable = oDtView1.ToTable
        oStru1.cPara1 = zc_Target
        oStru1.enMethodName = enuMethod.z_OutputFj
        oStru1.nThreadIndex = z_NewThread(oStru1)

        Return oStru1.nThreadIndex
    End Function

    ''' <summary>
    ''' Scans the slots from 0 upward and takes the first free one, so lower slots are reused first.
    ''' Example: if slots 0 and 1 hold live threads and slot 2's thread has finished, the job runs
    ''' in slot 2 and 2 is returned.
    ''' </summary>
    Private Shared Function z_NewThread(ByVal oStru1 As struPara) As Integer
        Dim n0 As Integer = -1
        Dim n1 As Integer
        Dim s0 As String

        Try
            For n1 = 0 To za_AsyncThread.Length - 1
                If za_AsyncThread(n1) Is Nothing OrElse _
                        za_AsyncThread(n1).IsAlive = False Then
                    ' The finished thread is dropped before its replacement is built. If
                    ' construction throws, the slot is left Nothing and counts as free on the next
                    ' call.
                    za_AsyncThread(n1) = Nothing
                    ' Each AddressOf binds the private overload that takes one argument, the only
                    ' one that fits ParameterizedThreadStart; the struPara arrives boxed as
                    ' Object.
                    Select Case oStru1.enMethodName
                        Case enuMethod.z_FjCopy
                            za_AsyncThread(n1) = _
                                    New System.Threading.Thread(New ParameterizedThreadStart(AddressOf z_FjCopy))
                        Case enuMethod.z_FjManga
                            za_AsyncThread(n1) = _
                                    New System.Threading.Thread(New ParameterizedThreadStart(AddressOf z_FjManga))
                        Case enuMethod.z_OutputXxk2
                            za_AsyncThread(n1) = _
                                    New System.Threading.Thread(New ParameterizedThreadStart(AddressOf z_OutputXxk2))
                        Case enuMethod.z_OutputEvrerel
                            za_AsyncThread(n1) = _
                                    New System.Threading.Thread(New ParameterizedThreadStart(AddressOf z_OutputEvrerel))
                        Case enuMethod.z_OutputFj
                            za_AsyncThread(n1) = _
                                    New System.Threading.Thread(New ParameterizedThreadStart(AddressOf z_OutputFj))
                    End Select
                    ' Background threads do not keep the process alive, so a running job ends when
                    ' the last foreground thread exits.
                    za_AsyncThread(n1).IsBackground = True
                    za_AsyncThread(n1).Start(oStru1)
                    n0 = n1
                    Exit For
                End If
            Next n1
            If n0 = -1 Then
            End If

        Catch ex As Exception
            ' Any exception while creating or starting the thread gives -2, kept apart from -1 for
            ' no free slot.
            n0 = -2
            s0 = ex.Message
        End Try

        Return n0
    End Function

    Private Shared Sub z_EndShow()
    End Sub

    Private Shared Sub z_FjCopy(ByVal oStru1 As struPara)
        modLjwjManager.z_FjCopy(oStru1.cPara1, oStru1.cPara2, _
                 oStru1.cPara3, oStru1.aPara1, _
                 oStru1.oWj8RowV)
        z_EndShow()
    End Sub

    Private Shared Sub z_FjManga(ByVal oStru1 As struPara)
        modLjwjManager.z_FjManga(Nothing, oStru1.oWj8RowV, _
            oStru1.oRow, oStru1.oTable, _
            oStru1.cPara1, oStru1.aPara1, _
            oStru1.lPara1, oStru1.nPara1, oStru1.lPara2)
        z_EndShow()
    End Sub

    Private Shared Sub z_OutputXxk2(ByVal oStru1 As struPara)
        z_EndShow()
    End Sub

    Private Shared Sub z_OutputEvrerel(ByVal oStru1 As struPara)
        z_EndShow()
    End Sub

    ''' <summary>
    ''' oTable is set on every z_OutputFj call, from ToTable, so DefaultView can be read here
    ''' without a check.
    ''' </summary>
    Private Shared Sub z_OutputFj(ByVal oStru1 As struPara)
        modFilesOut.z_OutputFj(oStru1.oWj8RowV, _
                oStru1.oTable.DefaultView, _
                oStru1.cPara1)
        z_EndShow()
    End Sub

    Private Enum enuMethod
        z_FjCopy = 2
        z_FjManga = 3
        z_OutputXxk2 = 4
        z_OutputEvrerel = 5
        z_OutputFj = 6
    End Enum

    ''' <summary>
    ''' A shared argument bag: each entry point fills its own subset and leaves the rest at default
    ''' values. The target path is in cPara1 for z_FjCopy and z_OutputFj but in cPara3 for
    ''' z_OutputEvrerel.
    ''' </summary>
    Private Structure struPara
        Dim enMethodName As enuMethod
        Dim nThreadIndex As Integer
        Dim cErrMess As String

        Dim oWj8RowV As DataRowView
        Dim oRow As DataRow
        Dim oTable As DataTable
        Dim cPara1 As String
        Dim cPara2 As String
        Dim cPara3 As String
        Dim cPara4 As String
        Dim aPara1() As String
        Dim aPara2() As String
        Dim lPara1 As Boolean
        Dim lPara2 As Boolean
        Dim lPara3 As Boolean
        Dim lPara4 As Boolean
        Dim nPara1 As Integer
        Dim nPara2 As Integer
    End Structure

End Class
