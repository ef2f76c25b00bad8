' Stand-in for the CAD library Teigha, written for this project (namespace Teigha.DatabaseServices).
' Reads and writes the stand-in's own drawing file format, plain XML, which the program still
' names ".dwg". It does not read or write real DWG files.
'
' THE FILE FORMAT (version 1). UTF-8 XML; numbers use a dot for decimals (XML Schema form, as
' written by System.Xml.XmlConvert); handles are hexadecimal, as Handle.ToString prints them;
' booleans are "true" or "false". Attributes marked (optional) may be left out.
'
'   <Drawing version="1" nextHandle="H">            version must be 1. nextHandle (optional): the
'                                                    next handle to give out; the reader takes the
'                                                    larger of it and 1 + the largest handle found.
'     <View centerX="D" centerY="D" height="D" />    (optional element) the view saved in the
'                                                    drawing, Database.ViewCenter / ViewHeight.
'                                                    Default: centre 0,0, height 1.
'     <Blocks handle="H">                            the block table, holding every block record:
'       <Block handle="H" name="S"                   name is unique. "*Model_Space" (model space)
'              minX="D" minY="D" maxX="D" maxY="D">  must be present. Layouts' paper spaces are
'                                                    blocks too ("*Paper_Space0", …). minX…maxY
'                                                    (optional, default 0): the extents of a block
'                                                    definition relative to its base point, used for
'                                                    BlockReference.GeometricExtents.
'         <AttributeDefinition handle="H" tag="S" text="S" />      text: the default text
'         <RasterImage handle="H" width="N" height="N" />          the pixel size of the image
'         <BlockReference handle="H" name="S" x="D" y="D" z="D" dynamic="B">
'                                                    name: the Block it shows (any Block of the
'                                                    file, before or after). z (optional, default
'                                                    0). dynamic (optional, default false):
'                                                    BlockReference.IsDynamicBlock.
'           <Attribute handle="H" tag="S" text="S" />   its attribute references, in order
'         </BlockReference>
'         <Viewport handle="H" locked="B" centerX="D" centerY="D" width="D" height="D" scale="D" />
'                                                    (in paper spaces) locked (optional, default
'                                                    false); centerX/centerY: the model point at its
'                                                    centre; width/height: its size on the sheet;
'                                                    scale: CustomScale (optional, default 1).
'       </Block>
'     </Blocks>
'     <Layouts handle="H" current="S">               the layout dictionary. current (optional,
'                                                    default "Model"): the current layout.
'       <Layout handle="H" name="S" tabOrder="N" block="S" />
'                                                    name is unique; block: the name of the Block
'                                                    it shows ("*Model_Space" for "Model"). Layouts
'                                                    are sorted by tabOrder and then numbered 0, 1,
'                                                    2… in that order.
'     </Layouts>
'   </Drawing>
'
' Every handle attribute is optional: an element without one gets a new handle, above all
' handles of the file, when it is read; once saved, the file holds it. A handle may be used only
' once. An element or attribute value not described here makes the file "not a drawing".
' Entities are kept in file order. Text (tag, text, names) may hold any characters, line breaks
' included (written as character references).
Imports System.Globalization
Imports System.Xml
Imports System.Xml.Linq
Imports Teigha.Geometry

Namespace Teigha.DatabaseServices

    Friend Module DrawingFile

        ''' <summary>Fills the empty store with the drawing of the file.</summary>
        Friend Sub Read(path As String, store As DrawingStore)
            Try
                ReadDocument(XDocument.Load(path), store)
            Catch ex As System.Exception
                store.Clear()
                Throw New Teigha.Runtime.Exception("Cannot read the drawing " & path & ": " & ex.Message)
            End Try
        End Sub

        Private Sub ReadDocument(document As XDocument, store As DrawingStore)
            Dim root As XElement = document.Root
            If root.Name.LocalName <> "Drawing" OrElse Text(root, "version") <> "1" Then
                Throw New Teigha.Runtime.Exception("the file is not a drawing of format version 1.")
            End If
            ' New handles are given out above every handle of the file.
            Dim nextHandle As Long = 1
            For Each handleAttribute As XAttribute In root.DescendantsAndSelf().Attributes("handle")
                nextHandle = Math.Max(nextHandle, ParseHandle(handleAttribute.Value) + 1)
            Next
            If root.Attribute("nextHandle") IsNot Nothing Then
                nextHandle = Math.Max(nextHandle, ParseHandle(root.Attribute("nextHandle").Value))
            End If
            store.NextHandle = nextHandle

            For Each element As XElement In root.Elements()
                Select Case element.Name.LocalName
                    Case "View", "Blocks", "Layouts"
                    Case Else
                        Throw UnknownElement(element)
                End Select
            Next
            Dim view As XElement = root.Element("View")
            If view IsNot Nothing Then
                store.ViewCenter = New Point2d(Number(view, "centerX"), Number(view, "centerY"))
                store.ViewHeight = Number(view, "height")
            End If
            ReadBlocks(Required(root, "Blocks"), store)
            ReadLayouts(Required(root, "Layouts"), store)
        End Sub

        Private Sub ReadBlocks(blocks As XElement, store As DrawingStore)
            Dim table As New BlockTable()
            store.BlockTableId = Add(store, table, blocks)
            ' All block records first, so that a reference may name a block defined after it.
            For Each blockElement As XElement In blocks.Elements()
                If blockElement.Name.LocalName <> "Block" Then
                    Throw UnknownElement(blockElement)
                End If
                Dim name As String = Text(blockElement, "name")
                If table.Find(name) IsNot Nothing Then
                    Throw New Teigha.Runtime.Exception("the block " & name & " is defined twice.")
                End If
                Dim extents As New Extents3d(
                    New Point3d(Number(blockElement, "minX", 0), Number(blockElement, "minY", 0), 0),
                    New Point3d(Number(blockElement, "maxX", 0), Number(blockElement, "maxY", 0), 0))
                table.AddRecord(Add(store, New BlockTableRecord(name, extents), blockElement))
            Next
            If table.Find(BlockTableRecord.ModelSpace) Is Nothing Then
                Throw New Teigha.Runtime.Exception("the drawing has no block " & BlockTableRecord.ModelSpace & ".")
            End If
            For Each blockElement As XElement In blocks.Elements()
                Dim record As BlockTableRecord = table.Find(Text(blockElement, "name"))
                For Each entityElement As XElement In blockElement.Elements()
                    record.AddEntity(Add(store, ReadEntity(entityElement, table, store), entityElement))
                Next
            Next
        End Sub

        ''' <summary>An entity of a block record; a block reference gets its attributes too.</summary>
        Private Function ReadEntity(element As XElement, table As BlockTable, store As DrawingStore) As Entity
            Select Case element.Name.LocalName
                Case "AttributeDefinition"
                    Return New AttributeDefinition(Text(element, "tag"), Text(element, "text"))
                Case "RasterImage"
                    Return New RasterImage(CInt(Number(element, "width")), CInt(Number(element, "height")))
                Case "Viewport"
                    Return New Viewport(Flag(element, "locked"),
                                        New Point2d(Number(element, "centerX"), Number(element, "centerY")),
                                        Number(element, "width"), Number(element, "height"),
                                        Number(element, "scale", 1))
                Case "BlockReference"
                    Dim name As String = Text(element, "name")
                    Dim definition As BlockTableRecord = table.Find(name)
                    If definition Is Nothing Then
                        Throw New Teigha.Runtime.Exception("a reference names the missing block " & name & ".")
                    End If
                    Dim reference As New BlockReference(
                        New Point3d(Number(element, "x"), Number(element, "y"), Number(element, "z", 0)),
                        definition.ObjectId, Flag(element, "dynamic"))
                    For Each attributeElement As XElement In element.Elements()
                        If attributeElement.Name.LocalName <> "Attribute" Then
                            Throw UnknownElement(attributeElement)
                        End If
                        Dim attribute As New AttributeReference(Text(attributeElement, "tag"), Text(attributeElement, "text"))
                        reference.AttributeCollection.AddAttribute(Add(store, attribute, attributeElement))
                    Next
                    Return reference
                Case Else
                    Throw UnknownElement(element)
            End Select
        End Function

        Private Sub ReadLayouts(layouts As XElement, store As DrawingStore)
            Dim dictionary As New DBDictionary()
            store.LayoutDictionaryId = Add(store, dictionary, layouts)
            Dim table As BlockTable = store.BlockTable
            Dim layoutElements As New List(Of XElement)(layouts.Elements())
            For Each layoutElement As XElement In layoutElements
                If layoutElement.Name.LocalName <> "Layout" Then
                    Throw UnknownElement(layoutElement)
                End If
            Next
            layoutElements.Sort(Function(first, second) Number(first, "tabOrder").CompareTo(Number(second, "tabOrder")))
            For Each layoutElement As XElement In layoutElements
                Dim name As String = Text(layoutElement, "name")
                If dictionary.Find(name) IsNot Nothing Then
                    Throw New Teigha.Runtime.Exception("the layout " & name & " is defined twice.")
                End If
                Dim record As BlockTableRecord = table.Find(Text(layoutElement, "block"))
                If record Is Nothing Then
                    Throw New Teigha.Runtime.Exception("the layout " & name & " names a missing block.")
                End If
                Dim tabOrder As Integer = dictionary.Layouts.Count()
                dictionary.AddLayout(Add(store, New Layout(name, tabOrder, record.ObjectId), layoutElement))
            Next
            Dim current As XAttribute = layouts.Attribute("current")
            If current IsNot Nothing Then
                If dictionary.Find(current.Value) Is Nothing Then
                    Throw New Teigha.Runtime.Exception("the current layout " & current.Value & " is missing.")
                End If
                store.CurrentLayoutName = current.Value
            End If
        End Sub

        ''' <summary>Adds obj to the store under the element's handle, or a new one.</summary>
        Private Function Add(store As DrawingStore, obj As DBObject, element As XElement) As ObjectId
            Dim handleAttribute As XAttribute = element.Attribute("handle")
            If handleAttribute Is Nothing Then
                Return store.Add(obj)
            End If
            Return store.Add(obj, ParseHandle(handleAttribute.Value))
        End Function

        Private Function Required(parent As XElement, name As String) As XElement
            Dim element As XElement = parent.Element(name)
            If element Is Nothing Then
                Throw New Teigha.Runtime.Exception("the element " & name & " is missing.")
            End If
            Return element
        End Function

        Private Function Text(element As XElement, name As String) As String
            Dim attribute As XAttribute = element.Attribute(name)
            If attribute Is Nothing Then
                Throw New Teigha.Runtime.Exception("the element " & element.Name.LocalName & " has no " & name & ".")
            End If
            Return attribute.Value
        End Function

        Private Function Number(element As XElement, name As String) As Double
            Return XmlConvert.ToDouble(Text(element, name))
        End Function

        Private Function Number(element As XElement, name As String, defaultValue As Double) As Double
            If element.Attribute(name) Is Nothing Then
                Return defaultValue
            End If
            Return Number(element, name)
        End Function

        Private Function Flag(element As XElement, name As String) As Boolean
            If element.Attribute(name) Is Nothing Then
                Return False
            End If
            Return XmlConvert.ToBoolean(Text(element, name))
        End Function

        Private Function ParseHandle(text As String) As Long
            Return Long.Parse(text, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture)
        End Function

        Private Function UnknownElement(element As XElement) As Teigha.Runtime.Exception
            Return New Teigha.Runtime.Exception("unknown element " & element.Name.LocalName & ".")
        End Function

        ''' <summary>Writes the drawing; erased objects are left out.</summary>
        Friend Sub Write(store As DrawingStore, path As String)
            Dim root As New XElement("Drawing",
                New XAttribute("version", "1"),
                New XAttribute("nextHandle", store.NextHandle.ToString("X")),
                New XElement("View",
                    New XAttribute("centerX", XmlConvert.ToString(store.ViewCenter.X)),
                    New XAttribute("centerY", XmlConvert.ToString(store.ViewCenter.Y)),
                    New XAttribute("height", XmlConvert.ToString(store.ViewHeight))))

            Dim table As BlockTable = store.BlockTable
            Dim blocks As New XElement("Blocks", HandleOf(table))
            For Each record As BlockTableRecord In table.Records
                Dim blockElement As New XElement("Block", HandleOf(record),
                    New XAttribute("name", record.Name),
                    New XAttribute("minX", XmlConvert.ToString(record.Extents.MinPoint.X)),
                    New XAttribute("minY", XmlConvert.ToString(record.Extents.MinPoint.Y)),
                    New XAttribute("maxX", XmlConvert.ToString(record.Extents.MaxPoint.X)),
                    New XAttribute("maxY", XmlConvert.ToString(record.Extents.MaxPoint.Y)))
                For Each entity As Entity In record.Entities
                    blockElement.Add(EntityElement(entity))
                Next
                blocks.Add(blockElement)
            Next
            root.Add(blocks)

            Dim dictionary As DBDictionary = store.LayoutDictionary
            Dim layouts As New XElement("Layouts", HandleOf(dictionary),
                New XAttribute("current", store.CurrentLayoutName))
            For Each layout As Layout In dictionary.Layouts
                Dim record As BlockTableRecord = DirectCast(layout.BlockTableRecordId.Open(False), BlockTableRecord)
                layouts.Add(New XElement("Layout", HandleOf(layout),
                    New XAttribute("name", layout.LayoutName),
                    New XAttribute("tabOrder", layout.TabOrder),
                    New XAttribute("block", record.Name)))
            Next
            root.Add(layouts)

            Try
                root.Save(path)
            Catch ex As System.Exception
                Throw New Teigha.Runtime.Exception("Cannot write the drawing " & path & ": " & ex.Message)
            End Try
        End Sub

        Private Function EntityElement(entity As Entity) As XElement
            If TypeOf entity Is AttributeDefinition Then
                Dim definition As AttributeDefinition = DirectCast(entity, AttributeDefinition)
                Return New XElement("AttributeDefinition", HandleOf(definition),
                    New XAttribute("tag", definition.Tag),
                    New XAttribute("text", definition.TextString))
            ElseIf TypeOf entity Is RasterImage Then
                Dim image As RasterImage = DirectCast(entity, RasterImage)
                Return New XElement("RasterImage", HandleOf(image),
                    New XAttribute("width", image.ImageWidth),
                    New XAttribute("height", image.ImageHeight))
            ElseIf TypeOf entity Is Viewport Then
                Dim viewport As Viewport = DirectCast(entity, Viewport)
                Return New XElement("Viewport", HandleOf(viewport),
                    New XAttribute("locked", XmlConvert.ToString(viewport.Locked)),
                    New XAttribute("centerX", XmlConvert.ToString(viewport.ViewCenter.X)),
                    New XAttribute("centerY", XmlConvert.ToString(viewport.ViewCenter.Y)),
                    New XAttribute("width", XmlConvert.ToString(viewport.Width)),
                    New XAttribute("height", XmlConvert.ToString(viewport.Height)),
                    New XAttribute("scale", XmlConvert.ToString(viewport.CustomScale)))
            Else
                Dim reference As BlockReference = DirectCast(entity, BlockReference)
                Dim element As New XElement("BlockReference", HandleOf(reference),
                    New XAttribute("name", reference.Name),
                    New XAttribute("x", XmlConvert.ToString(reference.Position.X)),
                    New XAttribute("y", XmlConvert.ToString(reference.Position.Y)),
                    New XAttribute("z", XmlConvert.ToString(reference.Position.Z)),
                    New XAttribute("dynamic", XmlConvert.ToString(reference.IsDynamicBlock)))
                For Each attribute As AttributeReference In reference.AttributeCollection.Attributes
                    element.Add(New XElement("Attribute", HandleOf(attribute),
                        New XAttribute("tag", attribute.Tag),
                        New XAttribute("text", attribute.TextString)))
                Next
                Return element
            End If
        End Function

        Private Function HandleOf(obj As DBObject) As XAttribute
            Return New XAttribute("handle", obj.Handle.ToString())
        End Function

    End Module

End Namespace
