' テスト共通: 画面スレッド、プログラム状態の初期化、非公開メンバーの呼び出し、モーダル画面への応答
Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestBase

    ''' <summary>
    ''' Holds work items for the single UI thread. UI adds each test body here, and they run in
    ''' order.
    ''' </summary>
    Private mQueue As New BlockingCollection(Of Action)
    Private mThread As Thread
    Private WithEvents mTimer As System.Windows.Forms.Timer
    Private mfnc応答 As Func(Of Form, Boolean)
    ''' <summary>
    ''' Forms already answered under the current responder. The list is cleared whenever a new
    ''' responder is set.
    ''' </summary>
    Private mlst応答済 As New List(Of Form)

    Public Const C_BF As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic

    ''' <summary>テスト本体を一つの画面スレッド(STA)で順に実行する。例外はテストへ返す。</summary>
    Public Sub UI(ByVal act As Action)
        ' The thread is started once and reused by every later call. It uses STA as Windows Forms
        ' requires, and it is a background thread so it cannot keep the process alive.
        If mThread Is Nothing Then
            mThread = New Thread(Sub()
                                     ' GetConsumingEnumerable blocks between items, so the thread
                                     ' waits for the next test instead of ending.
                                     For Each a In mQueue.GetConsumingEnumerable()
                                         a()
                                     Next
                                 End Sub)
            mThread.IsBackground = True
            mThread.SetApartmentState(ApartmentState.STA)
            mThread.Start()
        End If
        Dim err As Exception = Nothing
        Dim done As New ManualResetEvent(False)
        mQueue.Add(Sub()
                       Try
                           act()
                       Catch ex As Exception
                           err = ex
                       Finally
                           応答(Nothing)
                           done.Set()
                       End Try
                   End Sub)
        ' If the body hangs, for example on a modal screen nobody answers, the test fails after
        ' 120 seconds while the UI thread may stay blocked.
        If Not done.WaitOne(TimeSpan.FromSeconds(120)) Then Throw New TimeoutException("画面スレッドが応答しません")
        ' Rethrowing through ExceptionDispatchInfo keeps the stack trace from the UI thread.
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub

    ''' <summary>開いたモーダル画面に応答する。fnc は表示中のフォームごとに呼ばれ、True を返したフォームには再度呼ばれない。</summary>
    Public Sub 応答(ByVal fnc As Func(Of Form, Boolean))
        mfnc応答 = fnc
        mlst応答済.Clear()
        If mTimer Is Nothing Then
            mTimer = New System.Windows.Forms.Timer
            mTimer.Interval = 50
        End If
        ' The timer runs only while a responder is set.
        mTimer.Enabled = fnc IsNot Nothing
    End Sub

    Private Sub mTimer_Tick(sender As Object, e As EventArgs) Handles mTimer.Tick
        If mfnc応答 Is Nothing Then Exit Sub
        ' The open forms are copied first, because answering one may open or close others during
        ' the loop.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If frm.Visible AndAlso Not mlst応答済.Contains(frm) Then
                If mfnc応答(frm) Then mlst応答済.Add(frm)
            End If
        Next
    End Sub

    ''' <summary>非公開メンバーを含むメソッド呼び出し</summary>
    Public Function 呼出(ByVal obj As Object, ByVal strName As String, ParamArray args() As Object) As Object
        Dim typ As Type = If(TypeOf obj Is Type, DirectCast(obj, Type), obj.GetType)
        ' Picks the first method with this name and argument count, whether instance, shared or
        ' private. Overloads with the same count are not told apart, and if nothing matches, First
        ' throws.
        Dim mi = typ.GetMethods(C_BF).First(Function(m) m.Name = strName AndAlso m.GetParameters.Length = args.Length)
        Try
            Return mi.Invoke(If(TypeOf obj Is Type, Nothing, obj), args)
        Catch ex As TargetInvocationException
            ' The exception from inside the invoked method is rethrown in place of the reflection
            ' wrapper.
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>非公開フィールドの値</summary>
    Public Function 値(ByVal obj As Object, ByVal strName As String) As Object
        Return obj.GetType.GetField(strName, C_BF).GetValue(obj)
    End Function

    ''' <summary>プログラムの共有状態を起動直後の状態へ戻す(FormClosed が Nothing にするものも作り直す)</summary>
    Public Sub 状態初期化()
        Dim typ As Type = GetType(mFrmH2507MT).Assembly.GetType("H2507MT.Modme_Main")
        For Each fi In typ.GetFields(C_BF)
            ' Constants and ReadOnly fields are left as they are.
            If fi.IsLiteral OrElse fi.IsInitOnly Then Continue For
            Dim ft = fi.FieldType
            ' DataTables, and the program's own classes with a parameterless constructor, are
            ' replaced by new instances. A previous Form is disposed first.
            If ft Is GetType(DataTable) OrElse (ft.IsClass AndAlso ft.Namespace IsNot Nothing AndAlso Not ft.Namespace.StartsWith("System") AndAlso ft.GetConstructor(Type.EmptyTypes) IsNot Nothing) Then
                Dim old = TryCast(fi.GetValue(Nothing), IDisposable)
                If TypeOf old Is Form Then old.Dispose()
                fi.SetValue(Nothing, Activator.CreateInstance(ft))
            ElseIf ft.IsArray AndAlso fi.GetValue(Nothing) IsNot Nothing Then
                ' Existing arrays are replaced by new arrays of the same length, whose elements
                ' hold default values.
                Dim arr = DirectCast(fi.GetValue(Nothing), Array)
                fi.SetValue(Nothing, Array.CreateInstance(ft.GetElementType, arr.Length))
            End If
        Next
        ' These counters are reset here by name.
        gintSortMode = 0
        gintBunseki_Line = 0
        gintINMode = 0
    End Sub

    ''' <summary>INI の設定ファイルとデータベースを元に戻し、プログラムを Load まで起動する(表示はしない)</summary>
    Public Function 起動() As mFrmH2507MT
        状態初期化()
        Dim frm As New mFrmH2507MT
        呼出(frm, "mFrmH2507MT_Load", frm, EventArgs.Empty)
        Return frm
    End Function

    Public ReadOnly Property INIフォルダー As String
        Get
            Return IO.Path.Combine(Application.StartupPath, "INI")
        End Get
    End Property

    '表を作る。列名の後ろ $ は文字、# は金額 (Decimal)、なしはコード・日付 (Long)
    Public Sub 表(ds As DataSet, strName As String, strCols As String, ParamArray rows()() As Object)
        Dim dtb = ds.Tables.Add(strName)
        For Each c In strCols.Split(" "c)
            ' Suffix $ makes a String column, # a Decimal column, and no suffix a Long column. The
            ' suffix is stripped from the column name.
            dtb.Columns.Add(c.TrimEnd("$"c, "#"c), If(c.EndsWith("$"), GetType(String), If(c.EndsWith("#"), GetType(Decimal), GetType(Long))))
        Next
        For Each r In rows
            dtb.Rows.Add(r)
        Next
    End Sub

    Public 画面例外 As Exception

    '画面のメッセージ処理の中で操作する (例外は 画面例外 に記録して画面を閉じる)
    Public Sub 後で(f As Form, a As Action)
        f.BeginInvoke(New MethodInvoker(Sub()
                                            Try
                                                a()
                                            Catch ex As Exception
                                                ' Only the first failure is kept, so later errors
                                                ' from closing screens cannot hide it.
                                                If 画面例外 Is Nothing Then 画面例外 = ex
                                                ' Closing the visible form ends its modal loop, so
                                                ' the test can return and report the error.
                                                If f.Visible Then f.Close()
                                            End Try
                                        End Sub))
    End Sub

End Module
