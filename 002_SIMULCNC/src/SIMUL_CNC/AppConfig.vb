' Keeps the simulator's settings (feeds, tool-change values, colours, text size, interface mode)
' in shared module fields, and loads and saves them as AppConfig.xml in WriteTxt.UserFolder.
' charge_data_config overwrites fields from the file, and save_data_config writes them all back.
' The XML tag names match the field names exactly in both routines. Save overwrites the file with
' no error handling, so a failed write raises to the caller.
Imports System.Xml

Namespace SIMUL_CNC
Module AppConfig
    ''' <summary>
    ''' These initialisers are the values in force until charge_data_config finds a matching tag in
    ''' the file.
    ''' </summary>
    Public f_g0_milling As Integer = 8000
    Public chg_tool_milling As Integer = 6
    Public f_g0_lathe As Integer = 8000
    Public chg_tool_lathe As Integer = 6
    Public ligneColor As Color = color.Yellow
    Public coordoColor As Color = Color.Red
    Public coordoSizeText As Integer = 8
    Public C_ZBackcolor As Boolean = False
    Public Z_Color As Color = Color.Blue
    Public interfaceSimul As String = "classic"
    Public maxEvol As Integer = 1

    Public Function charge_data_config() As Boolean
        charge_data_config = False
        Dim file As String = WriteTxt.UserFolder + "\AppConfig.xml"
        Dim xmlDoc As New Xml.XmlDocument
        ' With no resolver, DTDs or external references named in the file are not fetched while
        ' loading.
        xmlDoc.XmlResolver = Nothing

        Try
            xmlDoc.Load(file)
        Catch
            f_g0_milling = 8000
            f_g0_lathe = 8000
            chg_tool_milling = 6
            chg_tool_lathe = 6
            Exit Function
        End Try
        ' The search goes through every descendant of the root, whatever the root is named, so the
        ' "ddata" root written by save_data_config matches. If several data elements or repeated
        ' tags exist, the last one read wins.
        Dim ComidNodes As Xml.XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName("data")
        For Each ComidNode As XmlNode In ComidNodes
            For Each ndchild As XmlNode In ComidNode.ChildNodes
                ' InnerText is converted implicitly to the field's type outside the Try.
                ' Non-numeric text therefore throws out of the function. Unknown tags are ignored.
                If ndchild.LocalName = "f_g0_milling" Then f_g0_milling = ndchild.InnerText
                If ndchild.LocalName = "f_g0_lathe" Then f_g0_lathe = ndchild.InnerText
                If ndchild.LocalName = "chg_tool_milling" Then chg_tool_milling = ndchild.InnerText
                If ndchild.LocalName = "chg_tool_lathe" Then chg_tool_lathe = ndchild.InnerText
                ' Colours are stored as a signed ARGB integer. For example, "-65536" becomes
                ' opaque red (alpha 255, red 255).
                If ndchild.LocalName = "ligneColor" Then ligneColor = Color.FromArgb(ndchild.InnerText)
                If ndchild.LocalName = "coordoColor" Then coordoColor = Color.FromArgb(ndchild.InnerText)
                If ndchild.LocalName = "coordoSizeText" Then coordoSizeText = ndchild.InnerText
                If ndchild.LocalName = "interfaceSimul" Then interfaceSimul = ndchild.InnerText
                If ndchild.LocalName = "C_ZBackcolor" Then C_ZBackcolor = ndchild.InnerText
                If ndchild.LocalName = "Z_Color" Then Z_Color = Color.FromArgb(ndchild.InnerText)


            Next
        Next
    End Function
    '--------------------------------------------------------------------------------------------------------------------------
    Public Sub save_data_config()

        Dim xmlDoc As New Xml.XmlDocument
        ' The root tag differs from the "data" element that holds the values.
        xmlDoc.LoadXml("<ddata></ddata>")

        Dim txtElement As XmlElement
        Dim root As XmlElement
        root = xmlDoc.CreateElement("data")


        txtElement = xmlDoc.CreateElement("f_g0_milling")
        txtElement.InnerText = f_g0_milling
        root.AppendChild(txtElement)
        ' Appending a node that is already a child moves it instead of copying it. Repeating this
        ' after each field still leaves one data element.
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("f_g0_lathe")
        txtElement.InnerText = f_g0_lathe
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("chg_tool_milling")
        txtElement.InnerText = chg_tool_milling
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("chg_tool_lathe")
        txtElement.InnerText = chg_tool_lathe
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("ligneColor")
        ' ToArgb writes, for example, Color.Red as -65536, which the loader turns back into the
        ' same colour.
        txtElement.InnerText = ligneColor.ToArgb()
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("coordoColor")
        txtElement.InnerText = coordoColor.ToArgb()
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("coordoSizeText")
        txtElement.InnerText = coordoSizeText
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("interfaceSimul")
        txtElement.InnerText = interfaceSimul
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("C_ZBackcolor")
        ' The Boolean is written as "True" or "False", and the loader's implicit conversion reads
        ' that text back.
        txtElement.InnerText = C_ZBackcolor
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        txtElement = xmlDoc.CreateElement("Z_Color")
        txtElement.InnerText = Z_Color.ToArgb()
        root.AppendChild(txtElement)
        xmlDoc.DocumentElement.AppendChild(root)

        '-----------------------------------------------------------

        xmlDoc.Save(WriteTxt.UserFolder + "\AppConfig.xml")
    End Sub
End Module

End Namespace
