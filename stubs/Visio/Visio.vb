' Stand-in for Microsoft Visio, reached through its interop types (Microsoft.Office.Interop.Visio).
' Visio is a host program that cannot run here, so this plain stand-in keeps drawings in memory
' and saves them as XML that a person or a test can read back. It has only the members CMMap
' calls; it lays nothing out and shows no window.
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Visio

    Public Enum VisSectionIndices
        visSectionObject = 1
    End Enum

    Public Enum VisRowIndices
        visRowPageLayout = 24
    End Enum

    Public Enum VisOpenSaveArgs
        visOpenDocked = 4
    End Enum

    ''' <summary>
    ''' One running Visio. Running lists the instances not yet quit, as the machine's running Visio
    ''' processes would be.
    ''' </summary>
    Public Class Application
        Public Shared ReadOnly Running As New List(Of Application)
        Public ReadOnly Property Documents As Documents
        Friend LastDrawing As Document

        Public Sub New()
            Documents = New Documents(Me)
            Running.Add(Me)
        End Sub

        ''' <summary>Page 1 of the drawing last added or opened; a stencil is never active.</summary>
        Public ReadOnly Property ActivePage As Page
            Get
                Return LastDrawing?.Pages.Item(1)
            End Get
        End Property

        Public Sub Quit()
            Documents.List.Clear()
            Running.Remove(Me)
        End Sub
    End Class

    Public Class InvisibleAppClass
        Inherits Application
    End Class

    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Documents
        Implements IEnumerable

        Private ReadOnly app As Application
        Friend ReadOnly List As New List(Of Document)

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        ''' <summary>A new drawing with one page.</summary>
        Public Function Add(ByVal FileName As String) As Document
            Dim doc As New Document(app)
            doc.Pages.List.Add(New Page())
            List.Add(doc)
            app.LastDrawing = doc
            Return doc
        End Function

        ''' <summary>Opens a stencil or drawing without making it the active drawing.</summary>
        Public Function OpenEx(ByVal FileName As String, ByVal Flags As Short) As Document
            Dim doc As Document = Document.Load(app, FileName)
            List.Add(doc)
            Return doc
        End Function

        Public Function Open(ByVal FileName As String) As Document
            Dim doc As Document = OpenEx(FileName, 0)
            app.LastDrawing = doc
            Return doc
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    ''' <summary>
    ''' A drawing or stencil. Its file is XML: a Master element per master, then a Page element
    ''' per page holding its cells, its layers with their members, and its shapes in z-order
    ''' (the first is at the back).
    ''' </summary>
    Public Class Document
        Private ReadOnly app As Application
        Public ReadOnly Property Pages As New Pages
        Public ReadOnly Property Masters As New Masters
        Public Property FullName As String = ""

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        Public Sub SaveAs(ByVal FileName As String)
            Dim xml = <VisioDocument>
                          <%= From m In Masters.List Select <Master Name=<%= m.Name %> Layer=<%= m.Layer %>/> %>
                          <%= From p In Pages.List Select p.ToXml() %>
                      </VisioDocument>
            xml.Save(FileName)
            FullName = FileName
        End Sub

        Public Sub Close()
            app.Documents.List.Remove(Me)
        End Sub

        Friend Shared Function Load(ByVal app As Application, ByVal fileName As String) As Document
            Dim xml As XElement = XElement.Load(fileName)
            Dim doc As New Document(app) With {.FullName = fileName}
            For Each m In xml.<Master>
                doc.Masters.List.Add(New Master(m.@Name, m.@Layer))
            Next
            For Each p In xml.<Page>
                doc.Pages.List.Add(Page.FromXml(p))
            Next
            Return doc
        End Function
    End Class

    Friend Module Lookup
        ''' <summary>The item of that name; a name not there throws, as in Visio.</summary>
        Friend Function Named(Of T)(ByVal items As List(Of T), ByVal nameFor As Func(Of T, String), ByVal name As Object) As T
            Dim found As T = items.Find(Function(item) nameFor(item) = CStr(name))
            If found Is Nothing Then Throw New COMException("Object name not found: " & CStr(name))
            Return found
        End Function
    End Module

    Public Class Pages
        Friend ReadOnly List As New List(Of Page)

        ''' <summary>Pages are numbered from 1.</summary>
        Public ReadOnly Property Item(ByVal NameOrIndex As Object) As Page
            Get
                Return List(CInt(NameOrIndex) - 1)
            End Get
        End Property
    End Class

    Public Class Masters
        Friend ReadOnly List As New List(Of Master)

        Public ReadOnly Property Item(ByVal NameOrIndex As Object) As Master
            Get
                Return Named(List, Function(m) m.Name, NameOrIndex)
            End Get
        End Property
    End Class

    ''' <summary>A stencil shape; Layer names the page layer its dropped shapes join, if any.</summary>
    Public Class Master
        Public ReadOnly Property Name As String
        Friend ReadOnly Layer As String

        Friend Sub New(ByVal name As String, ByVal layer As String)
            Me.Name = name
            Me.Layer = layer
        End Sub
    End Class

    Public Class Page
        Public Property Name As String = "Page-1"
        Public ReadOnly Property Layers As New Layers
        Public ReadOnly Property PageSheet As Shape
        Friend ReadOnly Shapes As New List(Of Shape)

        Public Sub New()
            PageSheet = New Shape(Me, 0, Nothing)
            PageSheet.Cells("PageWidth").ResultIU = 8.5
            PageSheet.Cells("PageHeight").ResultIU = 11
        End Sub

        Public Function Drop(ByVal ObjectToDrop As Object, ByVal xPos As Double, ByVal yPos As Double) As Shape
            Dim master As Master = ObjectToDrop
            Dim shape As New Shape(Me, Shapes.Count + 1, master.Name)
            shape.Cells("PinX").ResultIU = xPos
            shape.Cells("PinY").ResultIU = yPos
            Shapes.Add(shape)
            If master.Layer <> "" Then Layers.Add(master.Layer).Add(shape, 0)
            Return shape
        End Function

        ''' <summary>The stand-in is no layout engine: shapes keep their places.</summary>
        Public Sub Layout()
        End Sub

        Public Sub CenterDrawing()
        End Sub

        ''' <summary>Fits the page to the extent of the placed shapes; glued connectors lie inside it.</summary>
        Public Sub ResizeToFitContents()
            Dim placed = Shapes.Where(Function(s) s.BeginShape Is Nothing AndAlso s.EndShape Is Nothing).ToList()
            If placed.Count = 0 Then Return
            PageSheet.Cells("PageWidth").ResultIU = placed.Max(Function(s) s.Cells("PinX").ResultIU) - placed.Min(Function(s) s.Cells("PinX").ResultIU)
            PageSheet.Cells("PageHeight").ResultIU = placed.Max(Function(s) s.Cells("PinY").ResultIU) - placed.Min(Function(s) s.Cells("PinY").ResultIU)
        End Sub

        Friend Function ToXml() As XElement
            Return <Page Name=<%= Name %>>
                       <%= From c In PageSheet.CellTable.Values Select <Cell Name=<%= c.Name %> Value=<%= c.ResultIU %>/> %>
                       <%= From l In Layers.List Select <Layer Name=<%= l.Name %> Members=<%= String.Join(" ", l.Members.Select(Function(s) s.ID)) %>/> %>
                       <%= From s In Shapes Select <Shape ID=<%= s.ID %> Master=<%= s.MasterName %> Text=<%= s.Text %>
                                                       PinX=<%= s.Cells("PinX").ResultIU %> PinY=<%= s.Cells("PinY").ResultIU %>
                                                       Begin=<%= s.BeginShape?.ID %> End=<%= s.EndShape?.ID %>/> %>
                   </Page>
        End Function

        Friend Shared Function FromXml(ByVal xml As XElement) As Page
            Dim page As New Page With {.Name = xml.@Name}
            For Each c In xml.<Cell>
                page.PageSheet.Cells(c.@Name).ResultIU = CDbl(c.@Value)
            Next
            For Each s In xml.<Shape>
                Dim shape As New Shape(page, CInt(s.@ID), s.@Master) With {.Text = s.@Text}
                shape.Cells("PinX").ResultIU = CDbl(s.@PinX)
                shape.Cells("PinY").ResultIU = CDbl(s.@PinY)
                page.Shapes.Add(shape)
            Next
            Dim byId = page.Shapes.ToDictionary(Function(s) s.ID)
            For Each s In xml.<Shape>
                If s.@Begin IsNot Nothing Then byId(CInt(s.@ID)).BeginShape = byId(CInt(s.@Begin))
                If s.@End IsNot Nothing Then byId(CInt(s.@ID)).EndShape = byId(CInt(s.@End))
            Next
            For Each l In xml.<Layer>
                Dim layer As Layer = page.Layers.Add(l.@Name)
                For Each id In l.@Members.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    layer.Add(byId(CInt(id)), 0)
                Next
            Next
            Return page
        End Function
    End Class

    ''' <summary>The page's layers; the collection is live, so layers added later are found.</summary>
    Public Class Layers
        Friend ReadOnly List As New List(Of Layer)

        ''' <summary>Adds a layer, or returns the one of that name the page has.</summary>
        Public Function Add(ByVal LayerName As String) As Layer
            Dim layer As Layer = List.Find(Function(l) l.Name = LayerName)
            If layer Is Nothing Then
                layer = New Layer(LayerName)
                List.Add(layer)
            End If
            Return layer
        End Function

        Public ReadOnly Property Item(ByVal NameOrIndex As Object) As Layer
            Get
                Return Named(List, Function(l) l.Name, NameOrIndex)
            End Get
        End Property

        ''' <summary>Universal names are the local names here.</summary>
        Public ReadOnly Property ItemU(ByVal NameOrIndex As Object) As Layer
            Get
                Return Item(NameOrIndex)
            End Get
        End Property
    End Class

    Public Class Layer
        Public ReadOnly Property Name As String
        Friend ReadOnly Members As New List(Of Shape)

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Sub Add(ByVal SheetObject As Shape, ByVal fPresMems As Short)
            If Not Members.Contains(SheetObject) Then Members.Add(SheetObject)
        End Sub

        ''' <summary>Takes the shape off this layer; the shape stays on the page.</summary>
        Public Sub Remove(ByVal SheetObject As Shape, ByVal fPresMems As Short)
            Members.Remove(SheetObject)
        End Sub
    End Class

    ''' <summary>A dropped shape, or a page's sheet. A connector's ends are glued to other shapes.</summary>
    Public Class Shape
        Friend ReadOnly ID As Integer
        Friend ReadOnly MasterName As String
        Friend ReadOnly CellTable As New Dictionary(Of String, Cell)
        Friend BeginShape As Shape
        Friend EndShape As Shape
        Private ReadOnly Page As Page
        Public Property Text As String = ""

        Friend Sub New(ByVal page As Page, ByVal id As Integer, ByVal masterName As String)
            Me.Page = page
            Me.ID = id
            Me.MasterName = masterName
        End Sub

        Public ReadOnly Property Cells(ByVal localeSpecificCellName As String) As Cell
            Get
                If Not CellTable.ContainsKey(localeSpecificCellName) Then CellTable(localeSpecificCellName) = New Cell(Me, localeSpecificCellName)
                Return CellTable(localeSpecificCellName)
            End Get
        End Property

        ''' <summary>A cell by section, row and column, named SRC(section,row,column).</summary>
        Public ReadOnly Property CellsSRC(ByVal Section As Short, ByVal Row As Short, ByVal Column As Short) As Cell
            Get
                Return Cells("SRC(" & Section & "," & Row & "," & Column & ")")
            End Get
        End Property

        Public Sub SendToBack()
            Page.Shapes.Remove(Me)
            Page.Shapes.Insert(0, Me)
        End Sub
    End Class

    ''' <summary>A cell's value, kept in internal units (inches).</summary>
    Public Class Cell
        Private ReadOnly owner As Shape
        Friend ReadOnly Name As String
        Public Property ResultIU As Double

        Friend Sub New(ByVal owner As Shape, ByVal name As String)
            Me.owner = owner
            Me.Name = name
        End Sub

        ''' <summary>Only inches ("in") are asked for, and they are the internal unit.</summary>
        Public Property Result(ByVal UnitsNameOrCode As Object) As Double
            Get
                Return ResultIU
            End Get
            Set(ByVal value As Double)
                ResultIU = value
            End Set
        End Property

        ''' <summary>Glues a connector's BeginX or EndX to the shape that owns the other cell.</summary>
        Public Sub GlueTo(ByVal CellObject As Cell)
            If Name = "BeginX" Then owner.BeginShape = CellObject.owner Else owner.EndShape = CellObject.owner
        End Sub
    End Class

End Namespace
