' Shows a tooltip describing the drawing entity under the AutoCAD cursor, and hides it again while
' menus, dialogs or commands are active. IniBuffTips must run first: it replaces the main window
' procedure with CallWndProc, wires TipTimer to TipTimer_Tick and loads the per-type settings from
' the registry through LoadBuffTips. The point-monitor handler ed_PointMonitor builds the tip text
' through GetBuffTitleAndString, keeps it in ShowText, records the mouse position in OldP and
' restarts TipTimer. When the timer fires, the tip is shown only if the cursor has stayed within
' Sens of that position. The value converters, such as TranAngle and TranOBColor, turn reflected
' property values into the "label|value" lines the tip displays.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Partial Public Class BuffTipsClass

    ''' <summary>
    ''' Display settings for one entity class: the class it describes, its tooltip title, the
    ''' candidate property names and the properties chosen for display.
    ''' </summary>
    Public Class TypeWithPropeties
        Private Name1 As String
        Private Type1 As Type
        ''' <summary>
        ''' Filled by LoadBuffTips from the "title|property" registry values; each entry becomes one
        ''' line of the tip.
        ''' </summary>
        Private ShowPro1 As New List(Of ShowPros)
        Private Title1 As String
        ''' <summary>
        ''' A bound of -1 gives an empty array, so the property is never Nothing before the
        ''' constructor fills it.
        ''' </summary>
        Private Properties1(-1) As String
        Private ComProperties1(-1) As String

        Property EntityName() As String
            Get
                Return Me.Name1
            End Get
            Set(ByVal value As String)
                Name1 = value
            End Set
        End Property

        Property DType() As Type
            Get
                Return Me.Type1
            End Get
            Set(ByVal value As Type)
                Type1 = value
            End Set
        End Property

        Property ShowProperties() As List(Of ShowPros)
            Get
                Return Me.ShowPro1
            End Get
            Set(ByVal value As List(Of ShowPros))
                ShowPro1 = value
            End Set
        End Property

        Property Title() As String
            Get
                Return Me.Title1
            End Get
            Set(ByVal value As String)
                ' An empty title falls back to EntityName; the constructor sets EntityName before
                ' Title so the fallback already has a value.
                If value <> "" Then
                    Title1 = value
                Else
                    Title1 = Me.EntityName
                End If
            End Set
        End Property

        Public Property Properties() As String()
            Get
                Return Me.Properties1
            End Get
            Set(ByVal value As String())
                Me.Properties1 = value
            End Set
        End Property

        Public Property ComProperties() As String()
            Get
                Return Me.ComProperties1
            End Get
            Set(ByVal value As String())
                Me.ComProperties1 = value
            End Set
        End Property

        ''' <summary>
        ''' Properties gets only the public properties whose type is exactly one of CheckType, as
        ''' chosen by GetPropeties.
        ''' </summary>
        Sub New(ByVal EntityType As System.Type)
            EntityName = EntityType.Name
            Title = EntityType.Name
            DType = EntityType
            Properties = GetPropeties(EntityType, CheckType)
        End Sub
    End Class
    Public Enum ProType
        NetType
        ComType
    End Enum
    ''' <summary>
    ''' One line of the tip: the label shown, the property read, and whether it is read through .NET
    ''' reflection or through COM.
    ''' </summary>
    Public Structure ShowPros
        Public Title As String
        Public Pro As String
        Public Type As ProType
        Sub New(ByVal T As String, ByVal p As String, Optional ByVal Pt As ProType = ProType.NetType)
            Me.Title = T
            Me.Pro = p
            Me.Type = Pt
        End Sub
    End Structure

    ''' <summary>
    ''' The delegate is marshalled as a native function pointer and installed as the window
    ''' procedure.
    ''' </summary>
    Public Declare Ansi Function SetWindowLong Lib "user32.dll" Alias "SetWindowLongA" (ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As CallProc) As Integer
    Public Declare Ansi Function SetWindowLongPtr Lib "user32.dll" Alias "SetWindowLongPtrA" (ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As CallProc) As IntPtr
    Public Shared AutoCADOldProc As IntPtr
    ''' <summary>
    ''' Holding the delegate in a shared field keeps it reachable for as long as the window calls it
    ''' through its native pointer.
    ''' </summary>
    Public Shared AcadCallWProc As CallProc
    ''' <summary>
    ''' While this is not Nothing, LoadBuffTips returns at once.
    ''' </summary>
    Friend Shared BuffTipsF As BuffTipsForm = Nothing
    ''' <summary>
    ''' GetPropeties compares property types with these by exact match, so a subclass or any other
    ''' type is not offered.
    ''' </summary>
    Public Shared CheckType() As System.Type = {GetType(Integer), GetType(String), GetType(Double), GetType(IntPtr), GetType(Point3d), GetType(Point2d), GetType(ObjectId), GetType(Handle), GetType(Boolean), GetType(Autodesk.AutoCAD.Colors.Color)}
    ''' <summary>
    ''' Turns Circle's qualified name into a template, so another class in the same assembly and
    ''' namespace can be found by its short name.
    ''' </summary>
    Public Shared AssemblyQualifiedName As String = GetType(Circle).AssemblyQualifiedName.Replace(GetType(Circle).Name, "{0}")
    Public Shared Tip As New BuffDrawTips
    Public Shared BuffTips As New List(Of TypeWithPropeties)
    ''' <summary>
    ''' Milliseconds the cursor must rest before the tip appears; loaded from "TimeOut".
    ''' </summary>
    Public Shared TimeOut As Integer = 500
    ''' <summary>
    ''' "show" switches the whole tip on; "show3" adds the colour, layer and linetype lines;
    ''' "show3_2" keeps them off for configured types.
    ''' </summary>
    Public Shared Show As Boolean = False
    Public Shared Show3 As Boolean = True
    Public Shared Show3_2 As Boolean = False

    ''' <summary>
    ''' Runs for every message to the AutoCAD main window. Menus, idle dialogs and floating-status
    ''' messages clear the right-button state and hide any pending or visible tip.
    ''' </summary>
    Private Shared Function CallWndProc(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

        Select Case msg
            Case WM_ENTERIDLE, WM_FLOATSTATUS, WM_INITMENUPOPUP
                GestureClass.IsRbuttonHold = False
                Try
                    TipTimer.Stop()
                Catch ex As Exception
                End Try
                Try
                    Tip.RemoveAll()
                Catch ex As Exception
                End Try
        End Select

        ' Every message, handled or not, still goes to the saved procedure, so AutoCAD keeps its
        ' own behaviour.
        Return PureSpace.Common.CallWindowProc(AutoCADOldProc, hWnd, msg, wParam, lParam)
    End Function

    Delegate Function CallProc(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Public Const WM_ENTERIDLE As Integer = &H121
    Public Const WM_INITMENUPOPUP As Integer = &H117
    Public Const WM_FLOATSTATUS As Integer = &H36D '悬浮状态 

    Public Shared Sub IniBuffTips()
        Dim hwnd As IntPtr = Autodesk.AutoCAD.ApplicationServices.Application.MainWindow.Handle
        ' -4 is GWL_WNDPROC. The previous procedure is saved before the replacement so CallWndProc
        ' can forward every message to it. A 64-bit process needs the pointer-sized calls.
        AutoCADOldProc = PureSpace.Common.GetWindowProc(hwnd)
        AcadCallWProc = New BuffTipsClass.CallProc(AddressOf CallWndProc)
        If IntPtr.Size = 8 Then SetWindowLongPtr(hwnd, GestureClass.GWL_WNDPROC, AcadCallWProc) Else SetWindowLong(hwnd, GestureClass.GWL_WNDPROC, AcadCallWProc)
        ' LoadBuffTips overwrites this with TimeOut when the registry key exists.
        TipTimer.Interval = 500
        AddHandler TipTimer.Tick, AddressOf TipTimer_Tick
        LoadBuffTips()
    End Sub

    ''' <summary>
    ''' How far, as measured by Point2Point, the cursor may move while waiting before the tip is
    ''' dropped; loaded from "sens".
    ''' </summary>
    Public Shared Sens As Integer = 20

    ''' <summary>
    ''' Reads back what BuffTipsForm writes on closing. While the dialog is open its list is the one
    ''' being edited, so nothing is read until it has closed.
    ''' </summary>
    Public Shared Sub LoadBuffTips()
        If BuffTipsF IsNot Nothing Then Exit Sub
        Dim regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey(HostApplicationServices.Current.RegistryProductRootKey & "\Applications\AutoCAD Duotab.dll\BuffTips")
        ' Before the dialog has first been opened there is no key, and the defaults stay.
        If regKey Is Nothing Then Exit Sub
        Try
            ' All five reads share one Try, so a bad value stops the reads after it and the rest
            ' keep their current values.
            Show = regKey.GetValue("show", False)
            Show3 = regKey.GetValue("show3", True)
            Show3_2 = regKey.GetValue("show3_2", False)
            TimeOut = regKey.GetValue("TimeOut", 500)
            Sens = regKey.GetValue("sens", 20)
        Catch ex As Exception
        End Try
        TipTimer.Interval = TimeOut
        ' The list is rebuilt from scratch, so types removed from the registry disappear.
        BuffTips.Clear()
        For Each ty As String In regKey.GetSubKeyNames()
            Try
                ' A subkey whose name is no entity type of AutoCAD is skipped.
                Dim new_twp As New TypeWithPropeties(Type.GetType(AssemblyQualifiedName.Replace("{0}", ty), True, True))
                Dim reG As Microsoft.Win32.RegistryKey = regKey.OpenSubKey(ty)
                ' The subkey's default value is the title; a missing or blank one leaves the class
                ' name.
                new_twp.Title = reG.GetValue("", new_twp.Title)
                For Each ts As String In reG.GetValueNames()
                    Try
                        ' "title|property"; the default value (the title) has no "|" and is skipped.
                        Dim s() As String = reG.GetValue(ts).ToString().Split("|")
                        ' A value without "|" has no s(1); the exception is caught and only that
                        ' line is lost.
                        new_twp.ShowProperties.Add(New ShowPros(s(0), s(1), ProType.NetType))
                    Catch ex As Exception
                    End Try
                Next
                reG.Close()
                BuffTips.Add(new_twp)
            Catch ex As Exception
            End Try
        Next
        regKey.Close()
    End Sub

    Public Shared TipTimer As New Windows.Forms.Timer

    ''' <summary>
    ''' One-shot: it fires once TimeOut after ed_PointMonitor starts the timer, and it stops the
    ''' timer itself.
    ''' </summary>
    Private Shared Sub TipTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim p As Drawing.Point = TP.PointToScreen(TP.Location)
        ' Places the tip 15 pixels right of and below the cursor, relative to the point derived
        ' from TP. With the cursor at (500,300) and that point at (100,50), p is (415,265).
        p.X = Windows.Forms.Control.MousePosition.X - p.X + 15
        p.Y = Windows.Forms.Control.MousePosition.Y - p.Y + 15
        Dim Dis As Double = 0
        Try
            ' If Point2Point throws, Dis stays 0 and the tip is still shown.
            Dis = Point2Point(OldP, System.Windows.Forms.Control.MousePosition)
        Catch ex As Exception
        End Try
        If Dis < Sens Then Tip.Show(ShowText, TP, p)
        TipTimer.Stop()
    End Sub

    Public Shared ShowText As String = ""

    Private Shared OldP As Drawing.Point

    ''' <summary>
    ''' Collects the names a settings dialog can offer. Block references also get the
    ''' pseudo-property "属性", which GetValueByPropetyName answers with TranBlockAtt.
    ''' </summary>
    Public Shared Function GetPropeties(ByVal Type As System.Type, ByVal T() As System.Type) As String()
        Dim PAr As Reflection.PropertyInfo() = Type.GetProperties()
        Dim result As New List(Of String)
        Dim Prop As Reflection.PropertyInfo
        Dim Dt As Type
        For Each Prop In PAr
            Dt = Prop.PropertyType
            If Array.IndexOf(T, Dt) >= 0 Then
                result.Add(Prop.Name)
            End If
        Next
        If Type Is GetType(BlockReference) Then result.Add("属性")
        Return result.ToArray
    End Function

    ''' <summary>
    ''' Resolves a configured name to display text. A "COM." name is read from the ActiveX object,
    ''' "属性" gives block attributes, and any other name is matched against the .NET properties. An
    ''' unmatched name gives "".
    ''' </summary>
    Public Shared Function GetValueByPropetyName(ByVal Ob As DBObject, ByVal PropetyName As String) As String
        If PropetyName.StartsWith("COM.") Then
            ' The 4-character prefix is cut off, so "COM.Area" asks for "Area".
            Return CheckAcadCom.GetFuncVal(Ob.AcadObject, PropetyName.Substring(4, PropetyName.Length - 4))
        End If
        Dim Properties() As Reflection.PropertyInfo = Ob.GetType().GetProperties()
        If LCase(PropetyName) = "属性" Then
            Return TranBlockAtt(Ob)
        End If
        Dim Propety As Reflection.PropertyInfo
        For Each Propety In Properties
            ' ColorIndex and Angle get their own formats; every other matched property goes
            ' through TranOBtoString.
            If Propety.Name = PropetyName Then
                Select Case LCase(PropetyName)
                    Case "colorindex"
                        Return TranOBColor(Propety.GetValue(Ob, Nothing))
                    Case "angle"
                        Return TranAngle(Propety.GetValue(Ob, Nothing))
                    Case Else
                        Return TranOBtoString(Propety.GetValue(Ob, Nothing))
                End Select
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Each attribute gives a "tag|text" line in the same label|value form as the other tip lines.
    ''' Anything but a block reference gives "".
    ''' </summary>
    Public Shared Function TranBlockAtt(ByVal Ob As DBObject) As String
        If TypeOf Ob Is BlockReference Then
            Dim l As New List(Of String)
            Using mytrans As Transaction = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction()
                Dim BR As BlockReference = Ob
                Dim AttCol As AttributeCollection = BR.AttributeCollection
                For I As Integer = 0 To AttCol.Count - 1
                    ' Attributes are opened read-only, so the transaction is only disposed, never
                    ' committed.
                    Dim AttRef As AttributeReference = mytrans.GetObject(AttCol.Item(I), OpenMode.ForRead)
                    l.Add(AttRef.Tag & "|" & AttRef.TextString)
                Next
            End Using
            Return String.Join(vbLf, l.ToArray)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Writes radians as degrees, minutes and seconds plus the radians to 4 places. For "1": d =
    ''' 57.2958, Du = 57, f = 17, mm = round(0.0124 × 3600) = 45, giving "57°17′45″/1r".
    ''' </summary>
    Public Shared Function TranAngle(ByVal rad As String) As String
        If rad = "" Then Return ""
        Dim d As Double = (CDbl(rad) / Math.PI * 180)
        Dim Du As Integer = Math.Floor(d)
        Dim f As Integer = Math.Floor((d - Du) * 60)
        Dim mm As Integer = Math.Round((d - Du - f / 60) * 3600)
        Return Du & "°" & f & "′" & mm & "″" & "/" & Math.Round(CDbl(rad), 4) & "r"
    End Function

    ''' <summary>
    ''' Names the special colour indexes 0 (ByBlock) and 256 (ByLayer) and indexes 1 to 7, keeping
    ''' the number in brackets, so "3" becomes "绿(3)". Any other index is returned as it is.
    ''' </summary>
    Public Shared Function TranOBColor(ByVal S As String) As String
        Select Case S
            Case "" : Return ""
            Case "256" : Return "ByLayer(" & S & ")"
            Case "0" : Return "ByBlock(" & S & ")"
            Case "1" : Return "红(" & S & ")"
            Case "2" : Return "黄(" & S & ")"
            Case "3" : Return "绿(" & S & ")"
            Case "4" : Return "青(" & S & ")"
            Case "5" : Return "蓝(" & S & ")"
            Case "6" : Return "洋红(" & S & ")"
            Case "7" : Return "白(" & S & ")"
            Case Else : Return S
        End Select


    End Function

    ''' <summary>
    ''' Doubles and point coordinates are rounded to 4 places, so 3.14159265 shows as 3.1416.
    ''' Booleans become "是"/"否", and a ToString that throws gives "无法显示".
    ''' </summary>
    Public Shared Function TranOBtoString(ByVal R As Object) As String
        If R Is Nothing Then Return ""
        If TypeOf R Is Double Then
            Return Math.Round(R, 4)
        ElseIf TypeOf R Is Boolean Then
            Return IIf(R, "是", "否")
        ElseIf TypeOf R Is Point3d Then
            Dim p As Point3d = R
            Return "(" & Math.Round(p.X, 4) & "," & Math.Round(p.Y, 4) & "," & Math.Round(p.Z, 4) & ")"
        ElseIf TypeOf R Is Point2d Then
            Dim p As Point2d = R
            Return "(" & Math.Round(p.X, 4) & "," & Math.Round(p.Y, 4) & ")"
        ElseIf TypeOf R Is Autodesk.AutoCAD.DatabaseServices.Handle Then
            ' A handle's text is already hexadecimal.
            Return R.ToString
        ElseIf TypeOf R Is IntPtr OrElse TypeOf R Is Autodesk.AutoCAD.DatabaseServices.ObjectId Then
            Try
                ' If the text can't be converted by Hex, the catch returns it unchanged.
                Return Hex(R.ToString)
            Catch ex As Exception
                Return R.ToString
            End Try
        ElseIf TypeOf R Is Double() Then
            Dim p As Double() = R
            Dim l As New List(Of String)
            For Each P1 As Double In p
                l.Add(Math.Round(P1, 4))
            Next
            Return "(" & String.Join(",", l.ToArray) & ")"
        ElseIf TypeOf R Is String() Then
            Dim p As String() = R
            Return "(" & String.Join(",", p) & ")"
        Else
            Dim rs As String
            Try
                rs = R.ToString
            Catch ex As Exception
                rs = "无法显示"
            End Try
            Return rs
        End If
    End Function

    ''' <summary>
    ''' Only the first configured type whose name equals the object's own class name is used, not a
    ''' base class. Each line is wrapped in its own Try, so one failing property drops just that
    ''' line.
    ''' </summary>
    Public Shared Sub GetBuffTitleAndString(ByVal Ob As DBObject, ByRef Title As String, ByRef Text As String)
        For Each twp As TypeWithPropeties In BuffTips
            If Ob.GetType().Name = twp.EntityName Then
                Dim l1 As New List(Of String)
                ' For configured types, Show3_2 suppresses the three common lines even when Show3
                ' is on.
                If Show3 AndAlso Show3_2 = False Then
                    Try : l1.Add("颜色|" & GetValueByPropetyName(Ob, "ColorIndex")) : Catch ex As Exception : End Try
                    Try : l1.Add("图层|" & GetValueByPropetyName(Ob, "Layer")) : Catch ex As Exception : End Try
                    Try : l1.Add("线形|" & GetValueByPropetyName(Ob, "Linetype")) : Catch ex As Exception : End Try
                End If
                For Each c As ShowPros In twp.ShowProperties
                    ' Attribute lines already carry their own "tag|" labels, so no title is put in
                    ' front of them.
                    Try : l1.Add(IIf(c.Pro = "属性", "", c.Title & "|") & GetValueByPropetyName(Ob, c.Pro)) : Catch ex As Exception : End Try
                Next
                Text = String.Join(vbLf, l1.ToArray)
                Title = twp.Title
                Exit Sub
            End If
        Next
        ' Unconfigured type: only the common lines, and an empty text when Show3 is off.
        Dim l As New List(Of String)
        If Show3 Then
            Try : l.Add("颜色|" & GetValueByPropetyName(Ob, "ColorIndex")) : Catch ex As Exception : End Try
            Try : l.Add("图层|" & GetValueByPropetyName(Ob, "Layer")) : Catch ex As Exception : End Try
            Try : l.Add("线形|" & GetValueByPropetyName(Ob, "Linetype")) : Catch ex As Exception : End Try
        End If
        Text = String.Join(vbLf, l.ToArray)
        Title = Ob.GetType.Name
    End Sub

    Private Shared LastOB As Object = Nothing

    ''' <summary>
    ''' Does nothing while "show" is off. During a command it hides the tip instead of preparing
    ''' one.
    ''' </summary>
    Public Shared Sub ed_PointMonitor(ByVal sender As Object, ByVal e As Autodesk.AutoCAD.EditorInput.PointMonitorEventArgs)
        If Show = False Then Exit Sub
        Try
            Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument
            ' If there is no active document, the exception is swallowed and the next block fails
            ' the same way.
            If doc.CommandInProgress <> "" Then
                Try : TipTimer.Stop() : Catch ex As Exception : End Try
                Try : Tip.RemoveAll() : Catch ex As Exception : End Try
                Exit Sub
            End If
        Catch ex As Exception
        End Try

        Try
            Dim CurDb As Database = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
            Dim SubEnts() As Autodesk.AutoCAD.DatabaseServices.FullSubentityPath = e.Context.GetPickedEntities()
            If SubEnts.Length > 0 Then
                Dim SubEnt As Autodesk.AutoCAD.DatabaseServices.FullSubentityPath = SubEnts(0)
                Using mytrans As Transaction = CurDb.TransactionManager.StartTransaction()

                    ' Only the first picked path and the first id in it are used.
                    Dim Oid As Autodesk.AutoCAD.DatabaseServices.ObjectId = SubEnt.GetObjectIds()(0)
                    Dim Ob As Entity = mytrans.GetObject(Oid, OpenMode.ForRead)
                    LastOB = Ob
                    ' The tick compares the cursor with this position to decide whether it has
                    ' rested.
                    OldP = Control.MousePosition

                    Dim Title As String = "" : Dim Text As String = ""
                    GetBuffTitleAndString(Ob, Title, Text)
                    Tip.ToolTipTitle = Title
                    ShowText = Text
                    Try : TipTimer.Stop() : Catch ex As Exception : End Try
                    Try : Tip.RemoveAll() : Catch ex As Exception : End Try
                    ' Restarting the timer means the tip appears only after the cursor has rested
                    ' on the entity for the full interval.
                    TipTimer.Start()

                    mytrans.Commit()
                End Using
            Else
                ' With nothing under the cursor, any visible tip is removed.
                LastOB = Nothing
                Try : Tip.RemoveAll() : Catch ex As Exception : End Try
            End If
        Catch ex As Exception
        End Try
    End Sub
End Class
