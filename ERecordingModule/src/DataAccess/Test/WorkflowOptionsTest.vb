' Builds a fixed XML description of one workflow, "Process License", holding one enabled step,
' "Create Receipt", with order 1 and the instance type name as text, and returns it as a string.
Imports System.Xml.Linq

Namespace DataAccess.Test
    Friend Class WorkflowOptionsTest
        Public Shared Function GetEnabledWorkflows() As String
            Dim FileReturn = New XDocument(New XDeclaration("1.0", "utf-8", Nothing))
            FileReturn.Add(New XElement("Workflows", New XElement("Workflow", New XAttribute("name", "Process License"),
                           New XElement("Step", New XAttribute("name", "Create Receipt"),
                                        New XElement("Instance", "ERecordingModule.Workflow.CreateReceipt"),
                                        New XElement("Order", "1"),
                                        New XElement("Enabled", "True")))))
            ' XDocument.ToString leaves out the XML declaration, so the string starts at the
            ' Workflows element and is indented.
            Return FileReturn.ToString
        End Function
    End Class
End Namespace
