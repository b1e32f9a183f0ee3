''' <summary>
''' Binds an ObservableBindingList of private MyData rows to a DataGridView and logs the list's
''' RowAdded, RowUpdated and RowDeleting events to a list box. Load seeds five rows, binds the grid
''' and applies DataGridViewSettingsAttribute settings for MyData. Three buttons then add a row,
''' remove the first row, or change the first row's Value1. Each log line is a millisecond timestamp
''' plus the row as rendered by ClassToString, which reads the row's public properties through
''' reflection.
''' </summary>
Public Class frmTest

    ''' <summary>
    ''' WithEvents lets the Handles clauses below attach to the list's events, and assigning a new
    ''' list in Load rewires them automatically.
    ''' </summary>
    Private WithEvents m_blData As ObservableBindingList(Of MyData)

    Private Sub frmTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_blData = New ObservableBindingList(Of MyData)
        ' The five seed rows are added between switching EnableEvents off and back on, and the
        ' grid is bound only after that.
        m_blData.EnableEvents = False
        m_blData.Add(New MyData("Blah1", "Value2_1"))
        m_blData.Add(New MyData("Blah2", "Value2_2"))
        m_blData.Add(New MyData("Blah3", "Value2_3"))
        m_blData.Add(New MyData("Blah4", "Value2_4"))
        m_blData.Add(New MyData("Blah5", "Value2_5"))
        m_blData.EnableEvents = True

        ' With default column generation, the grid builds its columns from MyData's public
        ' properties ID, Value1 and Value2.
        dgvData.DataSource = m_blData
        DataGridViewSettingsAttribute.Apply(Of MyData)(dgvData)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        m_blData.Add(New MyData("Blah10", "Value2_10"))
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' The Count guard keeps the button harmless on an empty list, where RemoveAt(0) or
        ' indexing row 0 would throw ArgumentOutOfRangeException.
        If m_blData.Count > 0 Then m_blData.RemoveAt(0)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' A second click assigns the same text, which MyData's setter ignores, so PropertyChanged
        ' fires only on the first click per row.
        If m_blData.Count > 0 Then m_blData(0).Value1 = "basrgcgdsa"
    End Sub

    Private Sub m_blData_RowAdded(sender As Object, e As ObservableBindingList(Of MyData).RowEventArgs(Of MyData)) Handles m_blData.RowAdded
        lbLog.Items.Add(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + ": RowAdded " + ClassToString(e.Row))
    End Sub

    Private Sub m_blData_RowUpdated(sender As Object, e As ObservableBindingList(Of MyData).RowEventArgs(Of MyData)) Handles m_blData.RowUpdated
        lbLog.Items.Add(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + ": RowUpdated " + ClassToString(e.Row))
    End Sub

    Private Sub m_blData_RowDeleting(sender As Object, e As ObservableBindingList(Of MyData).RowEventArgs(Of MyData)) Handles m_blData.RowDeleting
        lbLog.Items.Add(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff") + ": RowDeleting " + ClassToString(e.Row))
    End Sub

    ''' <summary>
    ''' Joins Name=value pairs with ", " for the public instance properties of T, the compile-time
    ''' type. A MyData row therefore yields pairs for ID, Value1 and Value2, such as Value1=Blah1.
    ''' </summary>
    Public Shared Function ClassToString(Of T)(tClass As T) As String
        Dim lstValues = New List(Of String)
        Dim oValue As Object
        Dim strValue As String

        For Each mi As System.Reflection.PropertyInfo In GetType(T).GetProperties(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance)
            oValue = mi.GetValue(tClass)
            ' Nothing, including an empty Nullable, prints as null. A Nullable that has a value
            ' arrives boxed as its underlying type, so the Integer?, Long? and Date? branches can
            ' unbox it directly.
            If oValue Is Nothing Then
                strValue = "null"
            ElseIf mi.PropertyType Is GetType(Integer?) Then
                strValue = CType(oValue, Integer).ToString()
            ElseIf mi.PropertyType Is GetType(Long?) Then
                strValue = CType(oValue, Long).ToString()
            ElseIf mi.PropertyType Is GetType(Date?) Then
                ' In this format "/" is the current culture's date separator and fff gives
                ' milliseconds.
                strValue = CType(oValue, Date).ToString("yyyy/MM/dd HH:mm:ss.fff")
            ElseIf mi.PropertyType Is GetType(String) Then
                strValue = If(CType(oValue, String), "null")
            ElseIf mi.PropertyType Is GetType(Date) Then
                strValue = CType(oValue, Date).ToString("yyyy/MM/dd HH:mm:ss.fff")
            ElseIf mi.PropertyType Is GetType(Byte()) Then
                ' A byte array shows only its length; for example, a 16-byte array becomes
                ' [16bytes].
                strValue = "[" & CType(oValue, Byte()).Length & "bytes]"
            ElseIf mi.PropertyType Is GetType(System.Collections.IList) AndAlso mi.PropertyType.IsGenericType Then
                If oValue IsNot Nothing Then
                    strValue = "{" & CType(oValue, System.Collections.IList).Count & " items}"
                Else
                    strValue = "null"
                End If
            Else
                strValue = If(oValue IsNot Nothing, oValue.ToString, "null")
            End If

            lstValues.Add(String.Format("{0}={1}", mi.Name, strValue))
        Next

        Return String.Join(", ", lstValues)
    End Function

    Private Sub lbLog_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbLog.SelectedIndexChanged

    End Sub

    Private Class MyData
        Implements ComponentModel.INotifyPropertyChanged

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged


        Private m_gID As Guid
        Private m_strValue1 As String
        Private m_strValue2 As String

        Public Sub New()
            ' Every instance gets a fresh Guid and ID has no setter, so rows with identical Value1
            ' and Value2 still differ.
            m_gID = Guid.NewGuid
        End Sub

        Public Sub New(strValue1 As String, strValue2 As String)
            m_gID = Guid.NewGuid
            m_strValue1 = strValue1
            m_strValue2 = strValue2
        End Sub

        Public ReadOnly Property ID As Guid
            Get
                Return m_gID
            End Get
        End Property

        Public Property Value1 As String
            Get
                Return m_strValue1
            End Get
            Set
                ' Equals on two strings compares their text, so the event fires only on a real
                ' change, and Nothing and empty text count as different.
                If Not Equals(m_strValue1, Value) Then
                    m_strValue1 = Value
                    RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(NameOf(Value1)))
                End If
            End Set
        End Property

        Public Property Value2 As String
            Get
                Return m_strValue2
            End Get
            Set
                If Not Equals(m_strValue2, Value) Then
                    m_strValue2 = Value
                    RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(NameOf(Value2)))
                End If
            End Set
        End Property
    End Class
End Class
