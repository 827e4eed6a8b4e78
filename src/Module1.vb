' Saves a window's skin layout to an XML file and loads it back. writeSkinToXml builds a "skins"
' root holding one element named after the skin. That element has simple value children plus one
' child per nodeCtrl entry, which holds the left, top, width and height of the matching control.
' readSkin parses the file, applies those four values to the controls of a frmRadio and copies the
' simple values into its table. Both methods share one module-level XmlDocument and FileStream, so
' each call replaces whatever document the previous call left.
Imports System.IO
Imports System.Xml
Module Module1

    Dim skinFile As New XmlDocument
    Dim xmlRoot As XmlNode
    Dim permanentFileS As FileStream
    ''' <summary>
    ''' Each pair is the XML element name at index 0 and the control Name at index 1, linking the
    ''' file to the form in both directions.
    ''' </summary>
    Public nodeCtrl()() As String = {New String(1) {"volumeLbl", "lblVol"}, _
                                     New String(1) {"onOff", "lblOnOff"}, _
                                     New String(1) {"volInc", "lblVolI"}, _
                                     New String(1) {"volDec", "lblVolD"}, _
                                     New String(1) {"panelB", "lblExpColP"}, _
                                     New String(1) {"close", "lblClose"}, _
                                     New String(1) {"minimize", "lblMinimize"}, _
                                     New String(1) {"body", "lblBody"}} ' all the controls + lables in frmRadio.vb

    ''' <summary>
    ''' Only child elements with these names are copied into the form's table by readSkin.
    ''' </summary>
    Public skinValues() As String = {"url", "volTotImage", "volImagePrefix", "offImage", "onImage", "panelImage", "skinWidth", "skinHeight"}


    ''' <summary>
    ''' The file is opened only after the whole tree is built, so a failure while building leaves
    ''' any existing file untouched; any exception gives False.
    ''' </summary>
    Public Function writeSkinToXml(ByVal fileName As String, ByVal skinName As String, ByVal url As String, ByVal totVolImg As String, ByVal volImgP As String, ByVal offImg As String, ByVal onImg As String, ByVal panelImg As String, ByVal skinForm As Form) As Boolean
        Dim file As StreamWriter
        Try
            ' The document is shared with readSkin and earlier saves, so it starts empty.
            skinFile.RemoveAll()
            xmlRoot = skinFile.CreateNode(XmlNodeType.Element, Nothing, "skins", Nothing)
            skinFile.AppendChild(xmlRoot)
            Dim newSkinNode, newSubNode As XmlNode
            newSkinNode = xmlRoot.AppendChild(skinFile.CreateElement(skinName))
            addNewNode("url", newSkinNode).InnerText = url
            addNewNode("volTotImage", newSkinNode).InnerText = totVolImg
            addNewNode("volImagePrefix", newSkinNode).InnerText = volImgP
            ' Only the file name is stored for images, so "img\on.png" becomes "on.png".
            addNewNode("offImage", newSkinNode).InnerText = Path.GetFileName(offImg)
            addNewNode("onImage", newSkinNode).InnerText = Path.GetFileName(onImg)
            addNewNode("panelImage", newSkinNode).InnerText = Path.GetFileName(panelImg)
            addNewNode("skinWidth", newSkinNode).InnerText = frmRadio.Width.ToString
            addNewNode("skinHeight", newSkinNode).InnerText = frmRadio.Height.ToString
            ' An element is added for every nodeCtrl entry even when no control matches, and it
            ' then stays empty.
            For i = 0 To nodeCtrl.Length - 1
                newSubNode = addNewNode(nodeCtrl(i)(0), newSkinNode)
                For Each ctrl As Control In skinForm.Controls
                    If ctrl.Name = nodeCtrl(i)(1) Then
                        ' The Integer values become text through implicit conversion.
                        addNewNode("left", newSubNode).InnerText = ctrl.Left
                        addNewNode("top", newSubNode).InnerText = ctrl.Top
                        addNewNode("width", newSubNode).InnerText = ctrl.Width
                        addNewNode("height", newSubNode).InnerText = ctrl.Height
                    End If
                Next
            Next

            ' FileMode.Create truncates an existing file of that name.
            permanentFileS = New FileStream(fileName, FileMode.Create, FileAccess.Write)
            file = New StreamWriter(permanentFileS)
            file.Write(skinFile.InnerXml)
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' The Finally block runs after either Return, so the writer is flushed and closed on
            ' both paths, which also closes permanentFileS.
            If file IsNot Nothing Then
                file.Flush()
                file.Close()
                file.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates an element owned by skinFile and appends it to node; if that throws, Nothing is
    ''' returned and the caller's InnerText assignment fails.
    ''' </summary>
    Public Function addNewNode(ByVal key As String, ByVal node As XmlNode) As XmlNode
        Dim retNode As XmlNode
        Try
            retNode = skinFile.CreateNode(XmlNodeType.Element, Nothing, key, Nothing)
            node.AppendChild(retNode)
        Catch ex As Exception

        End Try
        Return retNode


    End Function


    Public Sub readSkin(ByVal fileName As String, ByVal skinName As String, ByVal skinFrm As frmRadio)
        Dim file As StreamReader
        Try
            Dim childNode, skinNode As XmlNode
            Dim foundSubNode As Boolean = False

            ' The table is cleared first so values from a previously loaded skin do not linger.
            skinFrm.table.Clear()
            permanentFileS = New FileStream(fileName, FileMode.Open, FileAccess.Read)
            file = New StreamReader(permanentFileS)

            skinFile.InnerXml = file.ReadToEnd

            ' Takes the first element with that tag anywhere in the document; if there is none,
            ' FirstChild throws and the method returns silently.
            skinNode = skinFile.GetElementsByTagName(skinName).Item(0)
            childNode = skinNode.FirstChild
            While Not childNode Is Nothing
                ' Value elements also pass this test because their text is a child node, while
                ' empty elements are skipped.
                If childNode.HasChildNodes Then
                    Dim subNode As XmlNode = childNode.FirstChild
                    For j = 0 To nodeCtrl.Length - 1
                        ' A name that matches no control entry falls to the Else branch on the
                        ' first pass, so "url" is stored when j is 0 and the flag ends the loop.
                        If childNode.Name = nodeCtrl(j)(0) Then
                            For Each ctrl As Control In skinFrm.Controls
                                If ctrl.Name = nodeCtrl(j)(1) Then
                                    While Not subNode Is Nothing
                                        If subNode.NodeType = XmlNodeType.Element Then
                                            Select Case subNode.Name
                                                ' The text is converted implicitly to Integer;
                                                ' non-numeric text throws and stops the rest of the
                                                ' read, leaving earlier controls already moved.
                                                Case "left" : ctrl.Left = subNode.InnerText
                                                Case "top" : ctrl.Top = subNode.InnerText
                                                Case "width" : ctrl.Width = subNode.InnerText
                                                Case "height" : ctrl.Height = subNode.InnerText
                                            End Select
                                        End If
                                        subNode = subNode.NextSibling
                                    End While
                                    foundSubNode = True
                                    Exit For
                                End If
                            Next
                        Else
                            For Each skinV As String In skinValues
                                If skinV = childNode.Name And Not skinFrm.table.ContainsKey(childNode.Name) Then
                                    skinFrm.table.Add(childNode.Name, childNode.InnerText)
                                    foundSubNode = True
                                    Exit For
                                End If
                            Next
                        End If
                        ' The flag is reset so that the next sibling starts unmatched.
                        If foundSubNode Then
                            foundSubNode = False
                            Exit For
                        End If
                    Next
                End If
                childNode = childNode.NextSibling
            End While
            Return
        Catch ex As Exception
            Return
        Finally
            If file IsNot Nothing Then
                file.Close()
                file.Dispose()
            End If
        End Try
    End Sub


End Module
