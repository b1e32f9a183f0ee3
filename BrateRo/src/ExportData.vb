''' <summary>
''' Holds one row of export data as a bindable object: a date, vessel, product and raw-material
''' codes, a material description and a batches text. Each property setter stores a new value only
''' when it differs from the current one. It then raises PropertyChanged through
''' RaisePropertyChanged, so bound views refresh once per real change. The DisplayName attributes
''' supply the header text that property-descriptor consumers such as grids show.
''' </summary>
Public Class ExportData
    Implements ComponentModel.INotifyPropertyChanged

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged


    ''' <summary>
    ''' With the parameterless constructor this stays at the Date default (midnight, 1 January
    ''' 0001), while the string fields start empty rather than Nothing.
    ''' </summary>
    Private m_dDate As Date
    Private m_strVesselCode As String = String.Empty
    Private m_strProductCode As String = String.Empty
    Private m_strMaterialCode As String = String.Empty
    Private m_strMaterialDescription As String = String.Empty
    Private m_strBatches As String = String.Empty


    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes the fields directly, so building a row this way raises no PropertyChanged; only later
    ''' property assignments notify.
    ''' </summary>
    Public Sub New(dDate As Date, strVesselCode As String, strProductCode As String, strMaterialCode As String, strMaterialDescription As String, strBatches As String)
        m_dDate = dDate
        m_strVesselCode = strVesselCode
        m_strProductCode = strProductCode
        m_strMaterialCode = strMaterialCode
        m_strMaterialDescription = strMaterialDescription
        m_strBatches = strBatches
    End Sub

    <ComponentModel.DisplayName("Date")>
    Public Property [Date] As Date
        Get
            Return m_dDate
        End Get
        Set
            ' Equals compares the boxed Date values, so assigning the same instant again does
            ' nothing and raises no event; the string setters below follow the same pattern and
            ' compare text by value.
            If Not Equals(m_dDate, Value) Then
                m_dDate = Value
                RaisePropertyChanged(NameOf([Date]))
            End If
        End Set
    End Property

    <ComponentModel.DisplayName("VESSEL")>
    Public Property VesselCode As String
        Get
            Return m_strVesselCode
        End Get
        Set
            If Not Equals(m_strVesselCode, Value) Then
                m_strVesselCode = Value
                RaisePropertyChanged(NameOf(VesselCode))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Bound grids show this property as "MIN", not as ProductCode.
    ''' </summary>
    <ComponentModel.DisplayName("MIN")>
    Public Property ProductCode As String
        Get
            Return m_strProductCode
        End Get
        Set
            If Not Equals(m_strProductCode, Value) Then
                m_strProductCode = Value
                RaisePropertyChanged(NameOf(ProductCode))
            End If
        End Set
    End Property

    <ComponentModel.DisplayName("Raw material")>
    Public Property MaterialCode As String
        Get
            Return m_strMaterialCode
        End Get
        Set
            If Not Equals(m_strMaterialCode, Value) Then
                m_strMaterialCode = Value
                RaisePropertyChanged(NameOf(MaterialCode))
            End If
        End Set
    End Property

    <ComponentModel.DisplayName("RM Description")>
    Public Property MaterialDescription As String
        Get
            Return m_strMaterialDescription
        End Get
        Set
            If Not Equals(m_strMaterialDescription, Value) Then
                m_strMaterialDescription = Value
                RaisePropertyChanged(NameOf(MaterialDescription))
            End If
        End Set
    End Property

    <ComponentModel.DisplayName("Batches")>
    Public Property Batches As String
        Get
            Return m_strBatches
        End Get
        Set
            If Not Equals(m_strBatches, Value) Then
                m_strBatches = Value
                RaisePropertyChanged(NameOf(Batches))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each call site passes NameOf of its property, so the name in the event stays in step with a
    ''' renamed property.
    ''' </summary>
    Private Sub RaisePropertyChanged(strPropertyName As String)
        RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs(strPropertyName))
    End Sub

End Class
