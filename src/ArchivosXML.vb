' Keeps inventory count entries in a data XML file and looks up article keys in a separate
' articles XML file, with both paths fixed by the constructor. Entries are appended one per call
' to an ENTRADAS element, creating the file with that skeleton when absent. Each entry also copies
' the tracking type, series or lot, and optional expiry date from the fmSeriesLotes form. Deleting
' the data file resets it, since the next write rebuilds it.
Imports System.Xml
Imports System.IO
Imports System.Text
Public Class ArchivosXML
    Private strPathData As String
    Private strPathArticulos As String
    ''' <summary>
    ''' Result is True whether or not a file existed, and mensaje is never set.
    ''' </summary>
    Public Function Inicializa_archivo(ByRef mensaje As String) As Boolean
        Dim salida As Boolean

        If File.Exists(strPathData) = True Then
            File.Delete(strPathData)
        End If
        salida = True

        Return salida
    End Function
    Public Function Existe_art_busca_cont(ByRef CLAVE As String, ByRef UNIDAD As String, ByRef CONTENIDO As String) As Boolean

        Return True
    End Function


    ''' <summary>
    ''' The articles file is reloaded on every call. Returns True on the first CLAVE_ARTICULO
    ''' attribute under any ROWDATA that equals clave exactly (case-sensitive), and False for a
    ''' non-DATAPACKET root or no match.
    ''' </summary>
    Public Function Existe_articulo(ByRef clave As String) As Boolean
        Dim doc As XmlDocument = New XmlDocument()
        Dim cla As String
        Dim cont1 As Integer
        Dim cont2 As Integer

        doc.Load(strPathArticulos)

        Dim root As XmlElement = doc.DocumentElement
        If (root.Name <> "DATAPACKET") Then
            Return False
        End If


        Dim nl0 As XmlNodeList = root.ChildNodes

        For cont1 = 0 To nl0.Count - 1
            Dim nodo0 As XmlNode = nl0(cont1)
            If (nodo0.Name = "ROWDATA") Then
                Dim nl1 As XmlNodeList = nodo0.ChildNodes

                For cont2 = 0 To nl1.Count - 1
                    Dim nodo1 As XmlNode = nl1(cont2)
                    cla = nodo1.Attributes("CLAVE_ARTICULO").Value

                    If cla = clave Then
                        Return True
                    End If

                Next cont2
            End If

        Next cont1
        Return False
    End Function

    Public Function EscribeDataEnt(ByRef mensaje As String, ByRef strclave As String, ByRef dblUnidades As Double, ByRef strLocalizacion As String, ByRef strConteo As String, ByRef strResponsable As String) As Boolean
        Dim doc As XmlDocument
        Dim salida As Boolean
        Dim cont As Integer

        ' Writing the skeleton first guarantees the Load below finds a DATA root holding one empty
        ' ENTRADAS element.
        If File.Exists(strPathData) = False Then
            Dim writer As New XmlTextWriter(strPathData, System.Text.Encoding.UTF8)
            writer.Formatting = Formatting.Indented
            writer.WriteProcessingInstruction("xml", "version='1.0' encoding='UTF-8'")
            writer.WriteStartElement("DATA")
            writer.WriteElementString("ENTRADAS", "")
            writer.Close()
        End If

        doc = New XmlDocument()
        doc.Load(strPathData)
        Dim root As XmlElement = doc.DocumentElement
        If (root.Name <> "DATA") Then
            mensaje = "El archivo Data tiene errores."
            Return False
        End If


        Dim nl As XmlNodeList = root.ChildNodes()

        For cont = 0 To nl.Count - 1
            Dim nodo As XmlNode = nl(cont)

            ' Every ENTRADAS child receives its own ENTRADA and the file is saved after each one;
            ' with none, salida stays False, nothing is written and mensaje is untouched.
            If nodo.Name = "ENTRADAS" Then
                Dim newRgstEnt As XmlElement = nodo.OwnerDocument.CreateElement("ENTRADA")
                nodo.AppendChild(newRgstEnt)

                newRgstEnt.SetAttribute("CLAVE", strclave)
                ' ToString uses the current culture, so 2.5 units may be stored as "2,5".
                newRgstEnt.SetAttribute("UNIDADES", dblUnidades.ToString())
                newRgstEnt.SetAttribute("LOCALIZACION", strLocalizacion)
                newRgstEnt.SetAttribute("CONTEO", strConteo)
                newRgstEnt.SetAttribute("RESPONSABLE", strResponsable)
                newRgstEnt.SetAttribute("FECHAHORA", Now.ToString())

                newRgstEnt.SetAttribute("SEGUIMIENTO", fmSeriesLotes.eSeguimiento.Text)
                newRgstEnt.SetAttribute("SERIE_LOTE", fmSeriesLotes.eLoteSerie.Text)
                ' Only the tracking value "L" stores the picker date; any other value writes an
                ' empty string.
                newRgstEnt.SetAttribute("FECHA_CADUCIDAD", If(fmSeriesLotes.eSeguimiento.Text = "L", fmSeriesLotes.dtpFecha.Value.ToShortDateString(), ""))

                doc.Save(strPathData)
                salida = True
            End If
        Next cont

        Return salida
    End Function
    Public Sub New(ByVal pathData As String, ByVal patharticulos As String)
        strPathData = pathData
        strPathArticulos = patharticulos
    End Sub

End Class
