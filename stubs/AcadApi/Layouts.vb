' Stand-in for AutoCAD's API (Autodesk.AutoCAD.DatabaseServices: layouts and plotting): not
' AutoCAD, only what the plug-in calls. Plotters, their media and the plot style sheets come from
' plotters.txt beside this assembly.
Imports System.Collections.Specialized
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum PlotRotation
        Degrees000 = 0
        Degrees090 = 1
    End Enum

    Public Enum PlotPaperUnit
        Inches = 0
        Millimeters = 1
    End Enum

    Public Class PlotSettings
        Inherits DBObject
        Friend _ModelType As Boolean
        Friend _PlotSettingsName As String = ""
        Friend _PlotConfigurationName As String = "None"
        Friend _CanonicalMediaName As String = ""
        Friend _CurrentStyleSheet As String = ""
        Friend _PlotRotation As PlotRotation
        Friend _PlotPaperUnits As PlotPaperUnit = PlotPaperUnit.Millimeters

        Friend Sub New()
        End Sub

        Public Sub New(modelType As Boolean)
            _ModelType = modelType
        End Sub

        Public Property PlotSettingsName As String
            Get
                Return _PlotSettingsName
            End Get
            Set(value As String)
                _PlotSettingsName = value
            End Set
        End Property

        Public ReadOnly Property ModelType As Boolean
            Get
                Return _ModelType
            End Get
        End Property

        Public ReadOnly Property PlotConfigurationName As String
            Get
                Return _PlotConfigurationName
            End Get
        End Property

        Public ReadOnly Property CanonicalMediaName As String
            Get
                Return _CanonicalMediaName
            End Get
        End Property

        Public ReadOnly Property CurrentStyleSheet As String
            Get
                Return _CurrentStyleSheet
            End Get
        End Property

        Public ReadOnly Property PlotRotation As PlotRotation
            Get
                Return _PlotRotation
            End Get
        End Property

        Public ReadOnly Property PlotPaperUnits As PlotPaperUnit
            Get
                Return _PlotPaperUnits
            End Get
        End Property

        ''' <summary>Sets the media and the paper units its name gives.</summary>
        Friend Sub SetMedia(media As String)
            _CanonicalMediaName = media
            _PlotPaperUnits = If(PaperSize(media).Units = "MM", PlotPaperUnit.Millimeters, PlotPaperUnit.Inches)
        End Sub

        ''' <summary>Width, height and units read from a media name such as "ISO_full_bleed_A4_(210.00_x_297.00_MM)".</summary>
        Friend Shared Function PaperSize(media As String) As (Width As Double, Height As Double, Units As String)
            Dim m = Regex.Match(If(media, ""), "\(([\d.]+)_x_([\d.]+)_(MM|Inches)\)")
            ' A name without a size in brackets gives 297 by 210 millimetres; AutoCAD takes the
            ' paper size from the plot device's configuration rather than from the media name.
            If Not m.Success Then Return (297, 210, "MM")
            Return (Double.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture), Double.Parse(m.Groups(2).Value, CultureInfo.InvariantCulture), m.Groups(3).Value)
        End Function

        Public Sub AddToPlotSettingsDictionary(db As Database)
            If Me.Db Is Nothing Then db.Add(Me, db.PageSetups) Else db.PageSetups.SetAt(_PlotSettingsName, ObjectId)
        End Sub

        ''' <summary>Copies the page and plot settings (a layout keeps its name and block record).</summary>
        Public Overrides Sub CopyFrom(other As Runtime.RXObject)
            For Each field In GetType(PlotSettings).GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
                field.SetValue(Me, field.GetValue(other))
            Next
        End Sub

        Friend Overrides ReadOnly Property DictionaryKey As String
            Get
                Return _PlotSettingsName
            End Get
        End Property
    End Class

    Public NotInheritable Class Layout
        Inherits PlotSettings
        Friend _LayoutName As String = ""
        Friend _TabOrder As Integer
        Friend _BlockTableRecordId As ObjectId

        Public Sub New()
            MyBase.New(False)
        End Sub

        Public Property LayoutName As String
            Get
                Return _LayoutName
            End Get
            Set(value As String)
                _LayoutName = value
            End Set
        End Property

        Public Property TabOrder As Integer
            Get
                Return _TabOrder
            End Get
            Set(value As Integer)
                _TabOrder = value
            End Set
        End Property

        Public ReadOnly Property BlockTableRecordId As ObjectId
            Get
                Return _BlockTableRecordId
            End Get
        End Property

        ''' <summary>A sheet without a tab order goes after the others.</summary>
        Public Sub AddToLayoutDictionary(db As Database, blockTableRecordId As ObjectId)
            If Me.Db Is Nothing Then db.Add(Me, db.Layouts) Else db.Layouts.SetAt(_LayoutName, ObjectId)
            If _TabOrder = 0 AndAlso Not _ModelType Then _TabOrder = db.Layouts.Count - 1
            _BlockTableRecordId = blockTableRecordId
            CType(blockTableRecordId.Resolve(), BlockTableRecord)._LayoutId = ObjectId
        End Sub

        ''' <summary>The layout's viewports: index 0 is the sheet's own, then those placed on it.</summary>
        Public Function GetViewports() As ObjectIdCollection
            Dim ids As New ObjectIdCollection()
            For Each id As ObjectId In CType(_BlockTableRecordId.Resolve(), BlockTableRecord)
                If TypeOf id.Resolve() Is Viewport Then ids.Add(id)
            Next
            Return ids
        End Function

        ''' <summary>A layout never set up gets the sheet's viewport and one viewport on the sheet.</summary>
        Public Sub Initialize()
            If _ModelType OrElse GetViewports().Count > 0 Then Return
            Dim paper = PaperSize(_CanonicalMediaName)
            Dim centre = New Point3d(paper.Width / 2, paper.Height / 2, 0)
            ' Both viewports take their size only from the numbers in the media name, not from the
            ' device's printable area as in AutoCAD: the first covers the whole paper, the second
            ' 90 percent of each side, both centred on it.
            For Each part In {1.0, 0.9}
                Db.Add(New Viewport With {._CenterPoint = centre, ._ViewCenter = New Point2d(centre.X, centre.Y), ._Width = paper.Width * part, ._Height = paper.Height * part}, _BlockTableRecordId.Resolve())
            Next
        End Sub

        Friend Overrides ReadOnly Property DictionaryKey As String
            Get
                Return _LayoutName
            End Get
        End Property
    End Class

    Public NotInheritable Class LayoutManager
        Private ReadOnly db As Database

        Private Sub New(db As Database)
            Me.db = db
        End Sub

        ''' <summary>The layouts of the active drawing.</summary>
        Public Shared ReadOnly Property Current As LayoutManager
            Get
                Return New LayoutManager(HostApplicationServices.WorkingDatabase)
            End Get
        End Property

        ''' <summary>A new layout, after the others, with a paper space of its own and no viewports yet.</summary>
        Public Function CreateLayout(newName As String) As ObjectId
            If db.Layouts.Contains(newName) Then Throw New Runtime.Exception("eDuplicateKey")
            Dim n = 0
            Do While db.BlockTable.Has("*Paper_Space" & n)
                n += 1
            Loop
            Dim space = New BlockTableRecord With {.Name = "*Paper_Space" & n}
            db.BlockTable.Add(space)
            Dim layout = New Layout With {.LayoutName = newName, .TabOrder = LayoutCount}
            layout.AddToLayoutDictionary(db, space.ObjectId)
            Return layout.ObjectId
        End Function

        Public Function GetLayoutId(name As String) As ObjectId
            Return db.Layouts.GetAt(name)
        End Function

        ''' <summary>"Model" for model space. A layout made current for the first time is set up.</summary>
        Public Property CurrentLayout As String
            Get
                Return db.CurrentLayout
            End Get
            Set(value As String)
                Dim layout = db.Layout(value)
                db.CurrentLayout = layout.LayoutName
                layout.Initialize()
            End Set
        End Property

        Public Sub RenameLayout(oldName As String, newName As String)
            If db.Layouts.Contains(newName) Then Throw New Runtime.Exception("eDuplicateKey")
            Dim layout = db.Layout(oldName)
            db.Layouts.Rename(oldName, newName)
            layout.LayoutName = newName
            If String.Equals(db.CurrentLayout, oldName, StringComparison.OrdinalIgnoreCase) Then db.CurrentLayout = newName
        End Sub

        ''' <summary>Model included.</summary>
        Public ReadOnly Property LayoutCount As Integer
            Get
                Return db.Layouts.Count
            End Get
        End Property
    End Class

    Public NotInheritable Class PlotSettingsValidator
        Private Shared instance As PlotSettingsValidator
        Private ReadOnly devices As New Dictionary(Of String, List(Of String))
        Private ReadOnly styles As New List(Of String)

        ''' <summary>plotters.txt: "[device]" starts a plotter, the lines after it are its media; "[styles]" lists the style sheets.</summary>
        Private Sub New()
            Dim list As List(Of String) = Nothing
            For Each line In IO.File.ReadAllLines(IO.Path.Combine(IO.Path.GetDirectoryName(GetType(PlotSettingsValidator).Assembly.Location), "plotters.txt"))
                line = line.Trim()
                If line = "" OrElse line.StartsWith("#") Then Continue For
                If line = "[styles]" Then
                    list = styles
                ElseIf line.StartsWith("[") Then
                    list = New List(Of String)
                    devices(line.Trim("["c, "]"c)) = list
                Else
                    list.Add(line)
                End If
            Next
        End Sub

        Public Shared ReadOnly Property Current As PlotSettingsValidator
            Get
                ' plotters.txt is read once, on first use, and the lists are kept for the rest of
                ' the process; AutoCAD's validator can rescan its devices and style sheets through
                ' RefreshLists, which this stub does not offer.
                If instance Is Nothing Then instance = New PlotSettingsValidator()
                Return instance
            End Get
        End Property

        Private Shared Function Collection(items As IEnumerable(Of String)) As StringCollection
            Dim result As New StringCollection()
            result.AddRange(items.ToArray())
            Return result
        End Function

        Public Function GetPlotDeviceList() As StringCollection
            Return Collection(devices.Keys)
        End Function

        Public Function GetPlotStyleSheetList() As StringCollection
            Return Collection(styles)
        End Function

        ''' <summary>A media the device does not have gives way to the device's first one.</summary>
        Public Sub SetPlotConfigurationName(plotSettings As PlotSettings, plotConfigurationName As String, mediaName As String)
            If Not devices.ContainsKey(plotConfigurationName) Then Throw New Runtime.Exception("eInvalidInput")
            Dim media = devices(plotConfigurationName)
            plotSettings._PlotConfigurationName = plotConfigurationName
            plotSettings.SetMedia(If(media.Contains(mediaName), mediaName, media.FirstOrDefault()))
        End Sub

        Public Function GetCanonicalMediaNameList(plotSettings As PlotSettings) As StringCollection
            Return Collection(If(devices.ContainsKey(plotSettings._PlotConfigurationName), devices(plotSettings._PlotConfigurationName), New List(Of String)))
        End Function
    End Class
End Namespace
