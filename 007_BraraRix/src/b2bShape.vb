''' <summary>
''' Reads frame data from the children of a pair node into this instance and returns it, so shape
''' ends up as the same object the caller used. For each frame element, matched case-insensitively,
''' it takes the quantity attribute, then reads the box sizes, lens distance and angles as
''' invariant-culture decimals. From the shape child it takes the right and left point lists, built
''' by b2bPoints, and the raw tracer binaries text. With several frames, later values overwrite
''' earlier ones.
''' </summary>
Public Class b2bShape
    Friend material As String = ""
    Friend quantite As Integer
    Friend pointsDroite As List(Of b2bPoints)
    Friend pointsGauche As List(Of b2bPoints)
    Friend boxWidth As Decimal
    Friend boxHeight As Decimal
    Friend anglePantoscopique As Decimal
    Friend angleCourbure As Decimal
    Friend Nez As Decimal
    Friend formeOMA As String = ""


    Friend Function f_getObject(ByVal xRoot As System.Xml.XmlNode) As b2bShape
        Dim aPoint As b2bPoints
        Dim aShape As List(Of b2bShape) = New List(Of b2bShape)
        For Each item As System.Xml.XmlNode In xRoot.ChildNodes
            Select Case item.Name.ToLower
                Case "frame"
                    Dim newShape As b2bShape = New b2bShape
                    For Each att As System.Xml.XmlAttribute In item.Attributes
                        Select Case att.Name
                            Case "quantity"
                                ' Non-numeric quantity text is skipped, leaving the previous value
                                ' (0 on a new object); "2" sets 2.
                                If IsNumeric(att.InnerText) Then
                                    quantite = CInt(att.InnerText)
                                End If
                        End Select
                    Next
                    For Each child As System.Xml.XmlNode In item.ChildNodes
                        If child.Name = "material" Then
                            material = child.InnerText
                        End If
                        If child.Name = "boxWidth" Then
                            ' Convert.ToDecimal with a provider accepts a dot decimal point and
                            ' surrounding spaces, so " 52.4 " gives 52.4; other text throws and is
                            ' not caught in this function.
                            boxWidth = Convert.ToDecimal(child.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                        If child.Name = "boxHeight" Then
                            boxHeight = Convert.ToDecimal(child.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                        If child.Name = "distanceBetweenLenses" Then
                            Nez = Convert.ToDecimal((child.InnerText), System.Globalization.CultureInfo.InvariantCulture)
                        End If
                        If child.Name = "pantoscopicAngle" Then
                            anglePantoscopique = Convert.ToDecimal(child.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                        If child.Name = "frameBowAngle" Then
                            angleCourbure = Convert.ToDecimal(child.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                        End If
                        If child.Name = "shape" Then
                            For Each gc As System.Xml.XmlNode In child.ChildNodes
                                Select Case gc.Name
                                    Case "explicit"
                                        aPoint = New b2bPoints
                                        Try
                                            ' The side comes from the first attribute, whatever
                                            ' its name; only RIGHT and LEFT are used, and other
                                            ' values leave both lists as they were.
                                            Select Case gc.Attributes(0).InnerText
                                                Case "RIGHT"
                                                    pointsDroite = aPoint.f_getObject(gc)
                                                Case "LEFT"
                                                    pointsGauche = aPoint.f_getObject(gc)
                                            End Select
                                        Catch ex As Exception
                                            MsgBox("oops errow" & vbLf & ex.Message)
                                        End Try
                                    Case "tracerData"
                                        For Each ggc As System.Xml.XmlNode In gc.ChildNodes
                                            If ggc.Name = "binaries" Then
                                                ' The binaries text is stored as it is, without
                                                ' decoding; a later binaries element replaces it.
                                                formeOMA = ggc.InnerText
                                            End If
                                        Next

                                End Select
                            Next

                        End If

                    Next
            End Select

        Next
        Return Me
    End Function

End Class
