' Stand-in for QuickBooks and its SDK (QBFC13), which can't be had here: the runtime behind every SDK
' interface. One QBNode is any SDK object: a request, a Ret, a value, a list, a response or a message set.
Imports System.Dynamic
Imports System.Globalization
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace Interop.QBFC13
    ''' <summary>
    ''' Any SDK object. Children are kept by member name in any letter case: a request makes a child
    ''' when it is first reached, a Ret leaves a child that was never set as Nothing. A list keeps its
    ''' elements in QItems, a value keeps QVal; requests and responses travel as qbXML text.
    ''' Members the program reaches late-bound that no interface declares are children too.
    ''' </summary>
    Partial Public Class QBNode
        Inherits DynamicObject
        Public QName As String, QRet As Boolean, QVal As Object, QHas As Boolean, QTxt As String
        Public QKids As New List(Of QBNode), QItems As New List(Of Object)
        ' A response: status, detail, iterator and its ENResponseType value.
        Public QCode As Integer, QSev As String = "Info", QMsg As String = "Status OK", QDetail As Object
        Public QIterID As String = "", QIterLeft As Integer, QRsType As Object
        ''' <summary>Attributes.OnError of a request set.</summary>
        Public Property OnError As Object = ENRqOnError.roeStop

        Public Sub New(pName As String, Optional pRet As Boolean = False)
            QName = pName : QRet = pRet
        End Sub

        ''' <summary>The child of that member name, or Nothing; never makes one.</summary>
        Public Function KidOf(pName As String) As QBNode
            Return QKids.Find(Function(k) String.Equals(k.QName, pName, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The child of that member name; a request makes it when it is missing.</summary>
        Public Function Kid(pName As String) As QBNode
            Dim k = KidOf(pName)
            If k Is Nothing AndAlso Not QRet Then k = New QBNode(pName) : QKids.Add(k)
            Return k
        End Function

        Public Overrides Function TryInvokeMember(binder As InvokeMemberBinder, args() As Object, ByRef result As Object) As Boolean
            result = Kid(binder.Name)
            Return args.Length = 0
        End Function

        Public Overrides Function TryGetMember(binder As GetMemberBinder, ByRef result As Object) As Boolean
            result = Kid(binder.Name)
            Return True
        End Function

        ''' <summary>Sets the value child pName, making it when missing.</summary>
        Public Sub Put(pName As String, pVal As Object)
            Dim k = KidOf(pName)
            If k Is Nothing Then k = New QBNode(pName, QRet) : QKids.Add(k)
            k.QVal = pVal : k.QHas = True
        End Sub

        ''' <summary>SetValue: the value QuickBooks keeps for the text or value given (a date only when asked).</summary>
        Public Sub SetVal(v As Object, pDateOnly As Boolean)
            QVal = Coerce(QName, v) : QHas = True
            If pDateOnly AndAlso TypeOf QVal Is Date Then QVal = CDate(QVal).Date
        End Sub

        ''' <summary>The text of the value child pName, "" when it is not set.</summary>
        Public Function ValOf(pName As String) As String
            Dim k = KidOf(pName)
            Return If(k Is Nothing OrElse Not k.QHas, "", AsText(k.QVal))
        End Function

        ''' <summary>Every node below this one (children and list elements), depth first.</summary>
        Public Iterator Function Below() As IEnumerable(Of QBNode)
            For Each k In QKids.Concat(QItems.OfType(Of QBNode)()).ToList()
                Yield k
                For Each d In k.Below() : Yield d : Next
            Next
        End Function

        ''' <summary>The first node below with that name, or Nothing.</summary>
        Public Function Deep(pName As String) As QBNode
            Return Below().FirstOrDefault(Function(k) k.QName = pName)
        End Function

        ''' <summary>The element name of a list: ORInvoiceLineAddList holds ORInvoiceLineAdd.</summary>
        Public Function ItemName() As String
            Return If(QName.EndsWith("List"), QName.Substring(0, QName.Length - 4), QName)
        End Function

        Public Function AppendItem() As QBNode
            Dim k As New QBNode(ItemName(), QRet)
            QItems.Add(k)
            Return k
        End Function

        ''' <summary>Appends request pName (CustomerAdd, InvoiceQuery...) to a request set.</summary>
        Public Function AppendRq(pName As String) As QBNode
            Dim k As New QBNode(pName)
            QItems.Add(k)
            Return k
        End Function

        Public Function IsEmpty() As Boolean
            Return Not QHas AndAlso QItems.Count = 0 AndAlso QKids.TrueForAll(Function(k) k.IsEmpty())
        End Function

        ''' <summary>Type: a response's ENResponseType, else the object's ENObjectType (0 when not
        ''' declared) with its type name as text.</summary>
        Public Function TypeNode() As QBNode
            Dim t As New QBNode("Type", True) With {.QHas = True, .QVal = QRsType}
            If QRsType Is Nothing Then t.QVal = If(EnumOf(GetType(ENObjectType), QName), 0) : t.QTxt = QName
            Return t
        End Function

        ''' <summary>An OR object's choice: the value of its EN{OR type} member named like the child set.</summary>
        Public Function OrTypeOf() As Object
            Dim k = QKids.Find(Function(x) Not x.IsEmpty())
            If k Is Nothing Then Return -1
            Dim t = EnumType(QName), v As Object = Nothing
            If t IsNot Nothing Then v = EnumOf(t, k.QName)
            Return If(v, QKids.IndexOf(k))
        End Function

        Public Shared Function EnumType(pMember As String) As Type
            Return GetType(QBNode).Assembly.GetType("Interop.QBFC13.EN" & pMember, False, True)
        End Function

        ''' <summary>The member of enum t numbered s, or named s without its lower-case prefix.</summary>
        Public Shared Function EnumOf(t As Type, s As String) As Object
            If IsNumeric(s) Then Return [Enum].ToObject(t, CInt(s))
            For Each f In t.GetFields(BindingFlags.Public Or BindingFlags.Static)
                If String.Equals(Bare(f.Name), s, StringComparison.OrdinalIgnoreCase) Then Return f.GetValue(Nothing)
            Next
            Return Nothing
        End Function

        Public Shared Function Bare(s As String) As String
            Return s.TrimStart("abcdefghijklmnopqrstuvwxyz".ToCharArray())
        End Function

        ''' <summary>Text as qbXML writes it: enums by name (atBank -> Bank), true/false, ISO dates.</summary>
        Public Shared Function AsText(v As Object) As String
            If TypeOf v Is [Enum] Then
                Dim n = [Enum].GetName(v.GetType(), v)
                Return If(n Is Nothing, CInt(v).ToString(), Bare(n))
            End If
            If TypeOf v Is Boolean Then Return If(CBool(v), "true", "false")
            If TypeOf v Is Date Then Return CDate(v).ToString(If(CDate(v).TimeOfDay.Ticks = 0, "yyyy-MM-dd", "yyyy-MM-ddTHH:mm:ss"), CultureInfo.InvariantCulture)
            Return Convert.ToString(v, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>Text given for member pMember made the value QuickBooks keeps: its enum, a date,
        ''' a number for amounts, prices and quantities, a Boolean for Is... flags.</summary>
        Public Shared Function Coerce(pMember As String, v As Object) As Object
            Dim s = TryCast(v, String), t = EnumType(pMember), e As Object = Nothing, b As Boolean
            If s Is Nothing OrElse s = "" Then Return v
            If t IsNot Nothing Then e = EnumOf(t, s)
            If e IsNot Nothing Then Return e
            If Regex.IsMatch(pMember, "^Is[A-Z]") AndAlso Boolean.TryParse(s, b) Then Return b
            If Regex.IsMatch(pMember, "(Date|^Time(Created|Modified|Deleted))$") AndAlso IsDate(s) Then Return CDate(s)
            If Regex.IsMatch(pMember, "(Amount|Balance|Price|Cost|Rate|Quantity|Percent|Limit|Point|Ratio|Subtotal|Total|OnHand|NewValue)$", RegexOptions.IgnoreCase) AndAlso IsNumeric(s) Then Return CDbl(s)
            Return s
        End Function

        ''' <summary>This node as qbXML; children left empty are left out.</summary>
        Public Function ToX() As XElement
            Dim e As New XElement(QName)
            If QHas Then e.Value = AsText(QVal) : Return e
            For Each k In QKids
                If Not k.IsEmpty() Then e.Add(k.ToX())
            Next
            For Each i In QItems
                e.Add(If(TypeOf i Is QBNode, DirectCast(i, QBNode).ToX(), New XElement(ItemName(), AsText(i))))
            Next
            Return e
        End Function

        Public Shared Function FromX(e As XElement, pRet As Boolean) As QBNode
            Dim n As New QBNode(e.Name.LocalName, pRet)
            If e.HasElements OrElse n.QName.EndsWith("List") Then n.LoadX(e) Else n.SetValue(e.Value)
            Return n
        End Function

        ''' <summary>Reads the child elements of e into this node (as list elements when it is a list).</summary>
        Public Sub LoadX(e As XElement)
            For Each c In e.Elements()
                If Not QName.EndsWith("List") Then
                    QKids.Add(FromX(c, QRet))
                ElseIf c.HasElements Then
                    QItems.Add(FromX(c, QRet))
                Else
                    QItems.Add(Coerce(c.Name.LocalName, c.Value))
                End If
            Next
        End Sub

        Public Function Copy() As QBNode
            Return FromX(ToX(), True)
        End Function

        ''' <summary>Add and Mod requests wrap their object: CustomerAddRq holds CustomerAdd.</summary>
        Private Shared Function Wraps(pName As String) As Boolean
            Return pName.EndsWith("Add") OrElse pName.EndsWith("Mod")
        End Function

        ''' <summary>A request set (QItems: requests) or response set (QItems: responses) as qbXML.</summary>
        Public Function SetXML() As String
            Dim rq = QName = "MsgSetRequest"
            Dim body As New XElement(If(rq, "QBXMLMsgsRq", "QBXMLMsgsRs"))
            If rq Then body.SetAttributeValue("onError", If(CInt(OnError) = ENRqOnError.roeContinue, "continueOnError", "stopOnError"))
            For Each r As QBNode In QItems
                Dim x As New XElement(r.QName & If(rq, "Rq", ""))
                If rq AndAlso Wraps(r.QName) Then
                    x.Add(r.ToX())
                ElseIf rq Then
                    x.Add(r.ToX().Elements())
                Else
                    x.SetAttributeValue("statusCode", r.QCode) : x.SetAttributeValue("statusSeverity", r.QSev) : x.SetAttributeValue("statusMessage", r.QMsg)
                    If r.QIterID <> "" Then x.SetAttributeValue("iteratorRemainingCount", r.QIterLeft) : x.SetAttributeValue("iteratorID", r.QIterID)
                    Dim d = TryCast(r.QDetail, QBNode)
                    If d IsNot Nothing Then x.Add(If(d.QName.EndsWith("List"), d.ToX().Elements(), CObj(d.ToX())))
                End If
                body.Add(x)
            Next
            Return "<?xml version=""1.0"" ?>" & vbCrLf & "<?qbxml version=""13.0""?>" & vbCrLf & New XElement("QBXML", body).ToString()
        End Function

        ''' <summary>Reads a request set back from qbXML text.</summary>
        Public Shared Function ParseSet(pXML As String) As QBNode
            Dim body = XDocument.Parse(pXML).Descendants("QBXMLMsgsRq").First()
            Dim ms As New QBNode("MsgSetRequest", True) With {.OnError = If(body.@onError = "continueOnError", ENRqOnError.roeContinue, ENRqOnError.roeStop)}
            For Each x In body.Elements()
                Dim n = x.Name.LocalName.Substring(0, x.Name.LocalName.Length - 2)
                ms.AppendRq(n).LoadX(If(Wraps(n), If(x.Element(n), x), x))
            Next
            Return ms
        End Function

        ''' <summary>RequestList: one element per request, its Detail the request object.</summary>
        Public Function ReqList() As QBNode
            Dim l As New QBNode("RequestList", True)
            For Each r As QBNode In QItems
                l.QItems.Add(New QBNode(r.QName & "Rq", True) With {.QDetail = r})
            Next
            Return l
        End Function
    End Class
End Namespace
