''' <summary>
''' Holds two tick counters that JobTimer advances by one per call. InitTimer sets TimWait to 1000
''' ms, so the unit is whatever rate JobTimer is called at.
''' </summary>
Module modTimer
    ''変数定義
    Private timWait As Integer
    ''' <summary>
    ''' This is the UDP reply wait counter. Callers treat a value of 3 or more as a timeout, so it
    ''' must be cleared before a wait starts or the timeout fires early.
    ''' </summary>
    Private timUdpRcv As Integer


#Region "初期設定"
    ''' <summary>
    ''' タイマー初期設定
    ''' </summary>
    ''' <remarks>共通要素</remarks>
    Public Sub InitTimer()
        ''タイマー設定
        FrmMain.TimWait.Interval = 1000
        ''タイマー起動
        FrmMain.TimWait.Enabled = True
    End Sub
#End Region

#Region "個別、コマンドタイマー"
#Region "タイマーの作動"
    ''' <summary>
    ''' タイマー作動
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub JobTimer()
        ''インターバル判定
        If timWait = 60000 Then
            ''リセット
            timWait = 0
        Else
            ''加算
            timWait += 1
        End If
        ' Wraps to 0 after reaching 60000, so the count stays in 0..60000 and never overflows
        ' Integer.
        If timUdpRcv = 60000 Then
            timUdpRcv = 0
        Else
            timUdpRcv += 1
        End If
    End Sub
#End Region

#Region "インターバルクリア"
    ''' <summary>
    ''' タイマインターバルクリア　ユーザー用
    ''' </summary>
    ''' <remarks>共通要素</remarks>
    Public Sub ClrTimWait()
        ''インターバルクリア
        timWait = 0
    End Sub
#End Region

#Region "タイマインターバルの取得"
    ''' <summary>
    ''' タイマインターバルの取得　ユーザー用
    ''' </summary>
    ''' <returns>タイマインターバル</returns>
    ''' <remarks>共通要素</remarks>
    Public Function GetTimWait() As Integer
        Return timWait
    End Function
#End Region

#Region "インターバルクリア"
    ''' <summary>
    ''' タイマインターバルクリア　UDP受信用
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClrTimUdpRcv()
        ''インターバルクリア
        timUdpRcv = 0
    End Sub
#End Region

#Region "タイマインターバルの取得"
    ''' <summary>
    ''' タイマインターバルの取得　UDP受信用
    ''' </summary>
    ''' <returns>タイマインターバル</returns>
    ''' <remarks></remarks>
    Public Function GetTimUdpRcv() As Integer
        Return timUdpRcv
    End Function
#End Region

#End Region

End Module
