Imports System
Imports System.Data
Imports Microsoft.VisualBasic.FileIO


''' <summary>
''' Groups plain data holders as nested public classes, each with private fields behind read/write
''' properties and filled by a constructor. MyDocumentClass is the only one with logic. Its
''' constructor measures the spacing of dates in the first column of a supplied DataTable to
''' classify a time series. Two of its getters translate stored keywords into picture paths instead
''' of returning what was set. The other classes mostly pair a string ID and a document name with
''' one or two values such as a chart area, a date range, a year, a decimal or a series name;
''' MyAppSettings holds two UI flags. No nested class holds a reference to another.
''' </summary>
Public Class MyDataClass
    ''' <summary>
    ''' Describes one document: flags, name and provenance strings, a creation time and the
    ''' DataTable holding its data. The full constructor may replace the series type it is given by
    ''' measuring row spacing. The parameterless one leaves every field at its type default
    ''' (Nothing, False, 0, Date.MinValue).
    ''' </summary>
    Public Class MyDocumentClass
        Private m_DocumentID As Integer
        Private m_IsSelected As Boolean
        ''' <summary>
        ''' Holds the raw keyword passed in; the DocumentType property never returns it, only a
        ''' picture path chosen from it.
        ''' </summary>
        Private m_DocumentType As String
        Private m_IsSeries As Boolean
        ''' <summary>
        ''' Raw series keyword, either computed by the constructor or supplied by the caller or
        ''' setter; it is exposed only through the picture-path mapping of SeriesType.
        ''' </summary>
        Private m_SeriesType As String
        Private m_DocumentName As String
        Private m_DocumentSource As String
        Private m_FromFunction As String
        Private m_Tag As String
        Private m_Created As DateTime
        Private m_Comment As String
        Private m_FromDocument As String
        ''' <summary>
        ''' The constructor reads column 0 of this table as dates when IsSeries is True. A table
        ''' assigned later through the Document property is not examined, so the series keyword is
        ''' not recomputed.
        ''' </summary>
        Private m_Document As DataTable

#Region "Public properties"
        Public Property DocumentID As Integer
            Get
                Return m_DocumentID
            End Get
            Set(value As Integer)
                m_DocumentID = value
            End Set
        End Property
        Public Property IsSelected As Boolean
            Get
                Return m_IsSelected
            End Get
            Set(value As Boolean)
                m_IsSelected = value
            End Set
        End Property
        ''' <summary>
        ''' Getter and setter are asymmetric: the setter stores a keyword while the getter returns a
        ''' picture path, so reading the value and writing it back would store a path. Only "Opened"
        ''' selects the open-document picture; any other value, including Nothing, gives the
        ''' created-document picture.
        ''' </summary>
        Public Property DocumentType As String
            Get
                If m_DocumentType = "Opened" Then
                    Return "Pictures/MyData/OpenDocument.png"
                Else
                    Return "Pictures/MyData/CreatedDocument.png"
                End If
            End Get
            Set(value As String)
                m_DocumentType = value
            End Set
        End Property
        Public Property IsSeries As Boolean
            Get
                Return m_IsSeries
            End Get
            Set(value As Boolean)
                m_IsSeries = value
            End Set
        End Property
        ''' <summary>
        ''' Same asymmetry as DocumentType: four keywords map to picture paths. Any other stored
        ''' value, including Nothing or a caller's keyword the constructor left in place, yields
        ''' Nothing.
        ''' </summary>
        Public Property SeriesType As String
            Get
                If m_SeriesType = "Daily" Then
                    Return "Pictures/MyData/Daily.png"
                ElseIf m_SeriesType = "Weekly" Then
                    Return "Pictures/MyData/Weekly.png"
                ElseIf m_SeriesType = "Hourly" Then
                    Return "Pictures/MyData/Hourly.png"
                ElseIf m_SeriesType = "Unknown" Then
                    Return "Pictures/MyData/Unknown.png"
                Else
                    Return Nothing
                End If
            End Get
            Set(value As String)
                m_SeriesType = value
            End Set
        End Property
        Public Property DocumentName As String
            Get
                Return m_DocumentName
            End Get
            Set(value As String)
                m_DocumentName = value
            End Set
        End Property
        Public Property DocumentSource As String
            Get
                Return m_DocumentSource
            End Get
            Set(value As String)
                m_DocumentSource = value
            End Set
        End Property
        Public Property FromFunction As String
            Get
                Return m_FromFunction
            End Get
            Set(value As String)
                m_FromFunction = value
            End Set
        End Property
        Public Property Tag As String
            Get
                Return m_Tag
            End Get
            Set(value As String)
                m_Tag = value
            End Set
        End Property
        Public Property Created As Date
            Get
                Return m_Created
            End Get
            Set(value As Date)
                m_Created = value
            End Set
        End Property
        Public Property Comment As String
            Get
                Return m_Comment
            End Get
            Set(value As String)
                m_Comment = value
            End Set
        End Property
        Public Property FromDocument As String
            Get
                Return m_FromDocument
            End Get
            Set(value As String)
                m_FromDocument = value
            End Set
        End Property
        Public Property Document As DataTable
            Get
                Return m_Document
            End Get
            Set(value As DataTable)
                m_Document = value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Copies each argument into its field; the only computed step is the series keyword, which
        ''' may differ from the SeriesType argument when IsSeries is True.
        ''' </summary>
        Public Sub New(ByVal DocumentID As Integer, ByVal IsSelected As Boolean, ByVal DocumentType As String, ByVal IsSeries As Boolean, ByVal SeriesType As String, ByVal DocumentName As String, ByVal DocumentSource As String, ByVal FromFunction As String, ByVal Tag As String, ByVal Created As Date, ByVal Comment As String, ByVal FromDocument As String, ByVal Document As DataTable)
            m_DocumentID = DocumentID
            m_IsSelected = IsSelected
            m_DocumentType = DocumentType

            m_IsSeries = IsSeries
            ' Classification needs at least three rows, giving two or more intervals to compare.
            ' With IsSeries False or fewer rows, the caller's SeriesType is stored as given.
            If IsSeries And Document.Rows.Count > 2 Then
                ' First interval, used as the reference. Column 0 must hold Date values, since the
                ' difference is cast to TimeSpan.
                Dim temp = CType(Document.Rows(1).Item(0) - Document.Rows(0).Item(0), TimeSpan)

                Dim dif As Boolean = False
                ' Compares each later interval, from rows 1–2 up to the last pair, with the
                ' reference; one mismatch sets dif and it stays set. Example: timestamps 00:00,
                ' 01:00, 02:00 give 1 h twice, so dif stays False.
                For i = 1 To Document.Rows.Count - 2
                    Dim temp2 = CType(Document.Rows(i + 1).Item(0) - Document.Rows(i).Item(0), TimeSpan)
                    If Not temp = temp2 Then
                        dif = True
                    End If
                Next

                ' TimeSpan.Days counts whole days only. A 1 h step gives 0 and "Hourly"; 24 h or
                ' 36 h give 1 and "Daily"; 168 h gives 7 and "Weekly". A uniform step of, say, 3
                ' days matches no branch and leaves the SeriesType argument unchanged.
                If dif = False Then
                    If temp.Days = 1 Then
                        SeriesType = "Daily"
                    ElseIf temp.Days = 7 Then
                        SeriesType = "Weekly"
                    ElseIf temp.Days < 1 Then
                        SeriesType = "Hourly"
                    End If
                Else
                    ' Any uneven spacing, e.g. a step of 1 day followed by one of 2 days, marks
                    ' the series "Unknown" whatever the first step was.
                    SeriesType = "Unknown"
                End If
                ' Assigns the parameter SeriesType, not the property, which the branches above may
                ' have overwritten.
                m_SeriesType = SeriesType
            Else
                m_SeriesType = SeriesType
            End If

            m_DocumentName = DocumentName
            m_DocumentSource = DocumentSource
            m_FromFunction = FromFunction
            m_Tag = Tag
            m_Created = Created
            m_Comment = Comment
            m_FromDocument = FromDocument

            m_Document = Document
        End Sub
        ''' <summary>
        ''' With every field at its default, DocumentType returns the created-document picture and
        ''' SeriesType returns Nothing until they are set.
        ''' </summary>
        Public Sub New()
        End Sub
    End Class
    ''' <summary>
    ''' Record of one processing step: an integer ID plus three strings for a source, a command and
    ''' a target document. There is no parameterless constructor, so instances are built with all
    ''' four values, which are only assigned.
    ''' </summary>
    Public Class MyProcessingClass
        Private m_FunctionID As Integer
        Private m_FromSource As String
        Private m_ByCommand As String
        Private m_ToDocument As String
#Region "Public properites"
        Public Property FunctionID As Integer
            Get
                Return m_FunctionID
            End Get
            Set(value As Integer)
                m_FunctionID = value
            End Set
        End Property
        Public Property FromSource As String
            Get
                Return m_FromSource
            End Get
            Set(value As String)
                m_FromSource = value
            End Set
        End Property
        Public Property ByCommand As String
            Get
                Return m_ByCommand
            End Get
            Set(value As String)
                m_ByCommand = value
            End Set
        End Property
        Public Property ToDocument As String
            Get
                Return m_ToDocument
            End Get
            Set(value As String)
                m_ToDocument = value
            End Set
        End Property
#End Region
        Public Sub New(ByVal FunctionID As Integer, ByVal FromSource As String, ByVal ByCommand As String, ByVal ToDocument As String)
            m_ByCommand = ByCommand
            m_FromSource = FromSource
            m_FunctionID = FunctionID
            m_ToDocument = ToDocument
        End Sub
    End Class
    ''' <summary>
    ''' Chart entry keyed by a string ID, pairing a document name with an integer chart area and a
    ''' chart-type string. The constructor's m-prefixed parameters map one-to-one onto the fields.
    ''' </summary>
    Public Class MyChartItemsClass
        Private m_ID As String
        Private m_Document As String
        Private m_ChartArea As Integer
        Private m_ChartType As String
        Public Property ID As String
            Get
                Return m_ID
            End Get
            Set(value As String)
                m_ID = value
            End Set
        End Property
        ''' <summary>
        ''' Document here is a name string, unlike MyDocumentClass.Document, which holds the
        ''' DataTable itself.
        ''' </summary>
        Public Property Document As String
            Get
                Return m_Document
            End Get
            Set(value As String)
                m_Document = value
            End Set
        End Property
        Public Property ChartArea As Integer
            Get
                Return m_ChartArea
            End Get
            Set(value As Integer)
                m_ChartArea = value
            End Set
        End Property
        Public Property ChartType As String
            Get
                Return m_ChartType
            End Get
            Set(value As String)
                m_ChartType = value
            End Set
        End Property
        Public Sub New(ByVal mID As String, ByVal mDocument As String, ByVal mChartArea As Integer, ByVal mChartType As String)
            m_ID = mID
            m_Document = mDocument
            m_ChartArea = mChartArea
            m_ChartType = mChartType
        End Sub
    End Class
    ''' <summary>
    ''' Lower and upper bounds are kept as strings, not numbers; no parsing or ordering check is
    ''' done here.
    ''' </summary>
    Public Class MyChartRangeItemClass
        Private m_ID As String
        Private m_Lower As String
        Private m_Upper As String
        Public Property ID As String
            Get
                Return m_ID
            End Get
            Set(value As String)
                m_ID = value
            End Set
        End Property
        Public Property Lower As String
            Get
                Return m_Lower
            End Get
            Set(value As String)
                m_Lower = value
            End Set
        End Property
        Public Property Upper As String
            Get
                Return m_Upper
            End Get
            Set(value As String)
                m_Upper = value
            End Set
        End Property
        Public Sub New(ByVal ID As String, ByVal Lower As String, ByVal Upper As String)
            m_ID = ID
            m_Lower = Lower
            m_Upper = Upper
        End Sub
    End Class
    ''' <summary>
    ''' Date range tied to a document by name. Start and Ending are stored as given, with no check
    ''' that Start is not after Ending.
    ''' </summary>
    Public Class MyChartRangesPart
        Private m_ID As String
        Private m_Document As String
        Private m_Start As Date
        Private m_Ending As Date
        Public Property ID As String
            Get
                Return m_ID
            End Get
            Set(value As String)
                m_ID = value
            End Set
        End Property
        Public Property Document As String
            Get
                Return m_Document
            End Get
            Set(value As String)
                m_Document = value
            End Set
        End Property
        Public Property Start As Date
            Get
                Return m_Start
            End Get
            Set(value As Date)
                m_Start = value
            End Set
        End Property
        Public Property Ending As Date
            Get
                Return m_Ending
            End Get
            Set(value As Date)
                m_Ending = value
            End Set
        End Property

        Public Sub New(ByVal ID As String, ByVal Document As String, ByVal Start As Date, ByVal Ending As Date)
            m_ID = ID
            m_Document = Document
            m_Start = Start
            m_Ending = Ending
        End Sub
    End Class
    ''' <summary>
    ''' Ties a document name to one integer Year under an ID; the year is not range-checked.
    ''' </summary>
    Public Class MyChartAnnualParts
        Private m_ID As String
        Private m_Document As String
        Private m_Year As Integer
        Public Property ID As String
            Get
                Return m_ID
            End Get
            Set(value As String)
                m_ID = value
            End Set
        End Property
        Public Property Document As String
            Get
                Return m_Document
            End Get
            Set(value As String)
                m_Document = value
            End Set
        End Property
        Public Property Year As Integer
            Get
                Return m_Year
            End Get
            Set(value As Integer)
                m_Year = value
            End Set
        End Property

        Public Sub New(ByVal ID As String, ByVal Document As String, ByVal Year As Integer)
            m_ID = ID
            m_Document = Document
            m_Year = Year
        End Sub
    End Class
    ''' <summary>
    ''' Decimal value tied to a document name and an ID string; the constructor only assigns the
    ''' three values.
    ''' </summary>
    Public Class MyVerticalProfile
        Private m_ID As String
        Private m_Document As String
        Private m_Value As Decimal
        Public Property ID As String
            Get
                Return m_ID
            End Get
            Set(value As String)
                m_ID = value
            End Set
        End Property
        Public Property Document As String
            Get
                Return m_Document
            End Get
            Set(value As String)
                m_Document = value
            End Set
        End Property
        Public Property Value As Decimal
            Get
                Return m_Value
            End Get
            Set(value As Decimal)
                m_Value = value
            End Set
        End Property
        Public Sub New(ByVal ID As String, ByVal Document As String, ByVal Value As Decimal)
            m_ID = ID
            m_Document = Document
            m_Value = Value
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a series name with a document name under an ID; all three are plain strings assigned
    ''' by the constructor.
    ''' </summary>
    Public Class MyFeflowSeriesClass
        Private m_ID As String
        Private m_Document As String
        Private m_SeriesName As String
        Public Property ID As String
            Get
                Return m_ID
            End Get
            Set(value As String)
                m_ID = value
            End Set
        End Property
        Public Property Document As String
            Get
                Return m_Document
            End Get
            Set(value As String)
                m_Document = value
            End Set
        End Property
        Public Property SeriesName As String
            Get
                Return m_SeriesName
            End Get
            Set(value As String)
                m_SeriesName = value
            End Set
        End Property
        Public Sub New(ByVal ID As String, ByVal Document As String, ByVal SeriesName As String)
            m_ID = ID
            m_Document = Document
            m_SeriesName = SeriesName
        End Sub
    End Class

    ''' <summary>
    ''' Two Boolean UI flags. The property is spelled RibonIsMinimized while the field and
    ''' constructor parameter use RibbonIsMinimized, so code referring to the property must use that
    ''' spelling.
    ''' </summary>
    Public Class MyAppSettings
        Private m_RibbonIsMinimized As Boolean
        Private m_FunctionWindowIsAutoclosed As Boolean

        Public Property RibonIsMinimized As Boolean
            Get
                Return m_RibbonIsMinimized
            End Get
            Set(value As Boolean)
                m_RibbonIsMinimized = value
            End Set
        End Property
        Public Property FunctionWindowIsAutoclosed As Boolean
            Get
                Return m_FunctionWindowIsAutoclosed
            End Get
            Set(value As Boolean)
                m_FunctionWindowIsAutoclosed = value
            End Set
        End Property

        Public Sub New(ByVal RibbonIsMinimized As Boolean, ByVal FunctionWindowIsAutoclosed As Boolean)
            m_RibbonIsMinimized = RibbonIsMinimized
            m_FunctionWindowIsAutoclosed = FunctionWindowIsAutoclosed
        End Sub
    End Class
End Class
