Option Explicit On

Module modWeb
    ' 20131128
    Private msModuleName As String = "modWeb"

    ''' <summary>
    ''' Compares against MyBrowser.Tag, not the browser's Url, so whatever sets Tag decides when
    ''' this returns. WholeString requires an exact match; otherwise a case-insensitive substring is
    ''' enough. Returns False on timeout.
    ''' </summary>
    Public Function WaitForPageToComplete(ByRef MyBrowser As System.Windows.Forms.WebBrowser, sUrlToWaitFor As String, WholeString As Boolean, Optional iSecondsToWait As Integer = 10) As Boolean
        Dim c As Boolean = False

        Try

            Dim dtStartTime As Date
            dtStartTime = Now
            System.Windows.Forms.Application.DoEvents()

            If WholeString = True Then
                Do Until MyBrowser.Tag = sUrlToWaitFor
                    System.Windows.Forms.Application.DoEvents()
                    ' DateDiff counts whole second boundaries crossed, so a 10 second limit ends
                    ' after roughly 10 to 11 seconds.
                    If DateDiff(DateInterval.Second, dtStartTime, Now) > iSecondsToWait Then
                        c = False
                        Exit Function
                    End If
                Loop
            Else
                ' A Tag of Nothing throws here; the Catch turns that into False.
                Do Until MyBrowser.Tag.ToString.ToUpper.Contains(sUrlToWaitFor.ToUpper)
                    System.Windows.Forms.Application.DoEvents()
                    If DateDiff(DateInterval.Second, dtStartTime, Now) > iSecondsToWait Then
                        c = False
                        Exit Function
                    End If
                Loop
            End If


            c = True
            ' After a match, waits another 2 seconds while still pumping messages before reporting
            ' success.
            Wait(2)
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return c
    End Function

    ''' <summary>
    ''' This is a busy loop that keeps a CPU core working. UI events and reentrant calls can run
    ''' while it waits.
    ''' </summary>
    Private Sub Wait(ByVal WaitInSeconds As Integer)
        Try
            Dim StartedTime As New Stopwatch
            StartedTime.Start()
            Do While StartedTime.ElapsedMilliseconds < (WaitInSeconds * 1000)
                System.Windows.Forms.Application.DoEvents()
            Loop
            StartedTime.Stop()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Polls once per second. The wait comes before each check, so even a control that is already
    ''' present takes at least a second. Returns False once the timeout passes.
    ''' </summary>
    Public Function WaitToSeeControlOnPage(ByRef MyBrowser As System.Windows.Forms.WebBrowser, sNameOfControl As String, Optional iTimeoutInSeconds As Integer = 15, Optional CheckForOverrideLink As Boolean = False) As Boolean
        Dim c As Boolean = False
        Dim dtStartTime As Date
        dtStartTime = Now
        System.Windows.Forms.Application.DoEvents()

        ' bRan = should we try to run a check for the ovveride link (code in the OverrideLink routine checks to see if it has already ben done)
        Dim bRan As Boolean = False

        Dim bGotControl As Boolean = False

        Do Until bGotControl = True
            Wait(1)
            If DateDiff(DateInterval.Second, dtStartTime, Now) > iTimeoutInSeconds Then
                c = False
                Exit Do
            End If

            If MyControlExists(MyBrowser, sNameOfControl) Then
                c = True
                Exit Do
            End If

            If CheckForOverrideLink Then
                ' bRan is passed ByRef so that once the link is clicked, later polls skip it.
                OverrideLink(MyBrowser, bRan)
            End If

            System.Windows.Forms.Application.DoEvents()
        Loop

        Return c
    End Function

    ''' <summary>
    ''' Clicks the element with ID "overridelink" at most once per bRan, then waits 10 seconds for
    ''' the next page. Errors are ignored.
    ''' </summary>
    Public Sub OverrideLink(ByRef MyBrowser As System.Windows.Forms.WebBrowser, ByRef bRan As Boolean)
        ' purpose: to check to see if the override link exists, and if so, click it
        '   added a bRan variable as a check to see if we have already ran this sub previously
        Try

            If bRan = True Then
                Return
            End If

            If MyControlExists(MyBrowser, "overridelink") Then
                MyBrowser.Document.GetElementById("overridelink").InvokeMember("click")
                Wait(10)
                bRan = True
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When the element is missing, reading .Id throws and the Catch returns False. A Document of
    ''' Nothing also ends in False.
    ''' </summary>
    Public Function MyControlExists(ByRef MyWebBrowser As System.Windows.Forms.WebBrowser, sControlName As String) As Boolean
        ' purpose: to see if a control on a page exists
        '   this sub accepts both the ID, or the name of the element
        Dim c As Boolean

        Try
            Dim ID As Object = MyWebBrowser.Document.GetElementById(sControlName).Id
            c = True
        Catch ex As Exception
            c = False
        End Try

        Return c
    End Function

    ''' <summary>
    ''' Clicks every element whose InnerText or Name exactly equals TextOnLink, with case counted,
    ''' not just the first one. Document.All already includes nested elements, so each element is
    ''' visited, and clicked, once. A container whose whole text equals TextOnLink also matches.
    ''' </summary>
    Public Function ClickMyLink(MyWebBrowser As System.Windows.Forms.WebBrowser, TextOnLink As String) As Boolean
        Dim bVal As Boolean = False

        Try
            ' Retrieves all HTML Elements
            Dim coll As HtmlElementCollection = MyWebBrowser.Document.All
            For Each elem As HtmlElement In coll
                If elem.InnerText = TextOnLink Or elem.Name = TextOnLink Then
                    elem.InvokeMember("click")
                    bVal = True
                End If
            Next
        Catch ex As Exception
            Debug.Print(ex.Message)
            bVal = False
        End Try

        Return bVal
    End Function
    ''' <summary>
    ''' Depth-first search that keeps going after a match.
    ''' </summary>
    Private Function FinMySubItemToClick(ByVal ElementsOnPage As HtmlElement, ByVal TextOnLink As String) As Boolean
        Dim bVal As Boolean = False
        Try
            Dim coll As IEnumerator = ElementsOnPage.Children.GetEnumerator()

            While coll.MoveNext()
                Dim elem As HtmlElement = coll.Current
                If elem.InnerText = TextOnLink Or elem.Name = TextOnLink Then
                    elem.InvokeMember("click")
                    bVal = True
                Else
                    ' Search recursively.
                    If FinMySubItemToClick(ElementsOnPage:=elem, TextOnLink:=TextOnLink) Then
                    End If
                End If
            End While
        Catch ex As Exception
            Debug.Print(ex.Message)
            bVal = False
        End Try
        Return bVal
    End Function

    ''' <summary>
    ''' Sets the "Value" attribute on every element whose name matches, ignoring case.
    ''' </summary>
    Public Function SetTextOnItemByName(MyWebBrowser As System.Windows.Forms.WebBrowser, NameOfItem As String, sValueToSet As String) As Boolean
        ' purpose: to set the text on an item on a web page given the NAME of the item
        Dim bVal As Boolean = False
        Try
            Dim coll As HtmlElementCollection = MyWebBrowser.Document.All
            For Each elem As HtmlElement In coll
                If elem.Name.ToUpper = NameOfItem.ToUpper Then
                    elem.SetAttribute(attributeName:="Value", value:=sValueToSet)
                    bVal = True
                Else
                    If FinMySubItemToSetText(ElementsOnPage:=elem, NameOfItem:=NameOfItem, sValueToSet:=sValueToSet) Then
                    End If
                End If
            Next
        Catch ex As Exception
            Debug.Print(ex.Message)
            bVal = False
        End Try

        Return bVal
    End Function

    ''' <summary>
    ''' Same as SetTextOnItemByName, but matches on the element ID, ignoring case.
    ''' </summary>
    Public Function SetTextOnItemByID(MyWebBrowser As System.Windows.Forms.WebBrowser, IDOfItem As String, sValueToSet As String) As Boolean
        ' purpose: to set the text on an item on a web page given the ID of the item
        Dim bVal As Boolean = False
        Try
            Dim coll As HtmlElementCollection = MyWebBrowser.Document.All
            For Each elem As HtmlElement In coll
                If UCase(elem.Id) = IDOfItem.ToUpper Then
                    elem.SetAttribute(attributeName:="Value", value:=sValueToSet)
                    bVal = True
                Else
                    If FinMySubItemToSetTextByID(ElementsOnPage:=elem, IDOfItem:=IDOfItem, sValueToSet:=sValueToSet) Then
                    End If
                End If
            Next
        Catch ex As Exception
            Debug.Print(ex.Message)
            bVal = False
        End Try

        Return bVal
    End Function


    Private Function FinMySubItemToSetText(ByVal ElementsOnPage As HtmlElement, ByVal NameOfItem As String, sValueToSet As String) As Boolean
        ' Purpose: This function searches for sub-items on the page for the passed element
        ' this is a recurive function - will call itself when needed
        Dim bVal As Boolean = False
        Try

            Dim coll As IEnumerator = ElementsOnPage.Children.GetEnumerator()

            While coll.MoveNext()
                Dim elem As HtmlElement = coll.Current
                If elem.Name.ToUpper = NameOfItem.ToUpper Then
                    elem.SetAttribute(attributeName:="Value", value:=sValueToSet)
                    bVal = True
                Else
                    ' Search recursively.
                    If FinMySubItemToSetText(ElementsOnPage:=elem, NameOfItem:=NameOfItem, sValueToSet:=sValueToSet) Then
                    End If
                End If
            End While
        Catch ex As Exception
            Debug.Print(ex.Message)
            bVal = False
        End Try
        Return bVal
    End Function

    Private Function FinMySubItemToSetTextByID(ByVal ElementsOnPage As HtmlElement, ByVal IDOfItem As String, sValueToSet As String) As Boolean
        ' Purpose: This function searches for sub-items on the page for the passed element
        ' this is a recurive function - will call itself when needed
        Dim bVal As Boolean = False
        Try

            Dim coll As IEnumerator = ElementsOnPage.Children.GetEnumerator()

            While coll.MoveNext()
                Dim elem As HtmlElement = coll.Current
                If UCase(elem.Id) = IDOfItem.ToUpper Then
                    elem.SetAttribute(attributeName:="Value", value:=sValueToSet)
                    bVal = True
                Else
                    ' Search recursively.
                    If FinMySubItemToSetTextByID(ElementsOnPage:=elem, IDOfItem:=IDOfItem, sValueToSet:=sValueToSet) Then
                    End If
                End If
            End While
        Catch ex As Exception
            Debug.Print(ex.Message)
            bVal = False
        End Try
        Return bVal
    End Function

    ''' <summary>
    ''' Searches only the frames of MyDocument, never the top-level document. On a page without
    ''' frames, it polls until the timeout and returns False.
    ''' </summary>
    Public Function WaitToSeeControlOnPageWithFrames(ByRef MyDocument As System.Windows.Forms.HtmlDocument, sNameOrIDOfControl As String, Optional iTimeoutInSeconds As Integer = 30) As Boolean
        ' purpose: to wait for a control (by name or ID) to appear on the page
        '   20180325 - new function
        Dim c As Boolean = False
        Dim dtStartTime As Date

        dtStartTime = Now

        Try
            ' loop through the page and look for the control
            Do While 1 = 1

                ' check for timeout
                If DateDiff(DateInterval.Second, dtStartTime, Now) > iTimeoutInSeconds Then
                    c = False
                    Exit Do
                End If

                ' start the loop to look for the object on the page
                Dim iFrameCount As Integer
                ' The frame count is read again on each pass, because frames can appear while
                ' waiting.
                iFrameCount = MyDocument.Window.Frames.Count
                If iFrameCount > 0 Then

                    ' loop through the frames
                    For iFrameIterator As Integer = 0 To iFrameCount - 1
                        Dim MyHtmlDoc As HtmlDocument = MyDocument.Window.Frames(iFrameIterator).Document

                        ' check for the ID of the element
                        If MyControlByIDExists(MyDocument:=MyHtmlDoc, sControlName:=sNameOrIDOfControl) Then
                            c = True
                            Exit Do
                        End If

                        ' check for the NAME of the element
                        ' Retrieves all HTML Elements
                        Dim coll As HtmlElementCollection = MyHtmlDoc.All
                        For Each elem As HtmlElement In coll
                            ' At this level the name comparison counts case. FinMySubItem ignores
                            ' case.
                            If elem.Name = sNameOrIDOfControl Then
                                c = True
                                Exit Do
                            End If

                            ' check recursively for the control
                            If FinMySubItem(ElementsOnPage:=elem, NameOfItem:=sNameOrIDOfControl) Then
                                c = True
                                Exit Do
                            End If
                        Next
                    Next
                End If

                Wait(1)

            Loop
        Catch ex As Exception
            modErrorHandling.WriteToErrorLog(msModuleName, "WaitToSeeControlOnPageWithFrames", ex.Message, Erl)
        End Try
        Application.DoEvents()
        Return c
    End Function

    ''' <summary>
    ''' Same check as MyControlExists, but takes a document so it can be used on a frame.
    ''' </summary>
    Private Function MyControlByIDExists(ByRef MyDocument As System.Windows.Forms.HtmlDocument, sControlName As String) As Boolean
        ' purpose: to see if a control on a page exists
        '   this sub accepts only the ID of the element
        Dim c As Boolean

        Try
            Dim ID As Object = MyDocument.GetElementById(sControlName).Id
            c = True
        Catch ex As Exception
            c = False
        End Try

        Return c
    End Function

    ''' <summary>
    ''' Unlike the other recursive helpers, this one stops at the first match.
    ''' </summary>
    Private Function FinMySubItem(ByVal ElementsOnPage As HtmlElement, ByVal NameOfItem As String) As Boolean
        ' Purpose:  Recursively look through the document children for a certain name
        ' this is a recurive function - will call itself when needed
        Dim bVal As Boolean = False
        Try

            Dim coll As IEnumerator = ElementsOnPage.Children.GetEnumerator()

            While coll.MoveNext()
                Dim elem As HtmlElement = coll.Current
                If elem.Name.ToUpper = NameOfItem.ToUpper Then
                    bVal = True
                    Exit While
                End If

                ' Search recursively.
                If FinMySubItem(ElementsOnPage:=elem, NameOfItem:=NameOfItem) Then
                    bVal = True
                    Exit While
                End If

            End While
        Catch ex As Exception
            Debug.Print(ex.Message)
        End Try
        Return bVal
    End Function

    Public Sub ClearIeCache()
        ' purpose: this sub will clear IE's cache, history, and temp files
        Try
            ' Process.Start does not wait, so the three rundll32 processes run alongside each
            ' other and may still be running after this returns.
            System.Diagnostics.Process.Start("rundll32.exe", "InetCpl.cpl,ClearMyTracksByProcess 2")
            System.Diagnostics.Process.Start("rundll32.exe", "InetCpl.cpl,ClearMyTracksByProcess 1")
            System.Diagnostics.Process.Start("rundll32.exe", "InetCpl.cpl,ClearMyTracksByProcess 16")
        Catch ex As Exception
            modErrorHandling.WriteToErrorLog(msModuleName, "ClearIeCache", ex.Message, Erl)
        End Try
    End Sub

End Module
