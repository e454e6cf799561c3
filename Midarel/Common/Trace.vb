Imports System.Text
Imports PSC.Framework.Trace

Namespace Common
    Public NotInheritable Class Trace
        Private Shared ReadOnly _instance As New LogWriter
        Private Sub New()
            MyBase.New()
        End Sub

        Public Shared Function GetInstance() As LogWriter
            Return (_instance)
        End Function
        Public Shared Sub Write(ByVal ex As Exception)
            Dim sb As New StringBuilder
            sb.AppendFormat("[{0}]\n", Now)
            sb.AppendFormat("(HashCode)  0x{0:X}\n", ex.Source.GetHashCode)
            sb.AppendFormat("(Source)    {0}\n", ex.Source)
            sb.AppendFormat("(Name)      {0}\n", ex.TargetSite.Name)
            sb.AppendFormat("(Exception) {0}\n", ex.Message)
            sb.AppendFormat("(StackTrace)\n{0}\n", ex.StackTrace)
            ' VB string literals have no escape sequences, so each \n written above is a literal
            ' backslash-n marker that this replacement turns into a real CRLF line break.
            sb = sb.Replace("\n", vbCrLf)
            Diagnostics.Trace.WriteLine(sb.ToString())
            With GetInstance()
                .Name = My.Application.Info.ProductName
                .Write(sb.ToString)
            End With
        End Sub
    End Class
End Namespace
