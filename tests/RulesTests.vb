''' <summary>The private rules of Form3 that interpolation rests on, called as Form3 calls them.</summary>
Public Class RulesTests
    ''' <summary>
    ''' spline and extractnumber are private instance methods, so they are found with these flags.
    ''' </summary>
    Private Const Hidden = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    <Fact>
    Sub SplineThroughALineGivesTheLineBack()
        ' Actualdata is a nested value type; each point is boxed as ValueType so that SetValue
        ' changes the box that is then stored in the array.
        Dim point = GetType(Form3).GetNestedType("Actualdata", Reflection.BindingFlags.NonPublic)
        Dim points = Array.CreateInstance(point, 5)
        For i = 0 To 4
            Dim p As ValueType = Activator.CreateInstance(point)
            point.GetField("scale").SetValue(p, CSng(100 - 10 * i))
            point.GetField("datavalue").SetValue(p, CSng(2 + 0.05 * (100 - 10 * i)))
            points.SetValue(p, i)
        Next
        Using form As New Form3
            ' spline returns one coefficient set for each gap between points, so five points give
            ' four.
            Dim coefs As Array = GetType(Form3).GetMethod("spline", Hidden).Invoke(form, {points})
            Assert.Equal(4, coefs.Length)
            For i = 0 To 3
                Dim c = coefs.GetValue(i)
                ' Each coefficient set is evaluated as the cubic pp + qq t + rr t² + ss t³.
                Dim at = Function(t As Single) CSng(c.GetType().GetField("pp").GetValue(c)) + CSng(c.GetType().GetField("qq").GetValue(c)) * t + CSng(c.GetType().GetField("rr").GetValue(c)) * t * t + CSng(c.GetType().GetField("ss").GetValue(c)) * t * t * t
                ' t runs from the point at 100 - 10 i towards the next one, 10 lower.
                Assert.Equal(2 + 0.05 * (100 - 10 * i - 4), at(-4), 4)
            Next
        End Using
    End Sub

    <Fact>
    Sub ExtractNumberKeepsDigitsMinusAndPoint()
        Using form As New Form3
            Dim extract = GetType(Form3).GetMethod("extractnumber", Hidden)
            ' Letters and spaces are dropped while digits, the minus sign and the point stay, and
            ' Nothing gives an empty string.
            Assert.Equal("-5", extract.Invoke(form, {"-5WB"}))
            Assert.Equal("12.5", extract.Invoke(form, {" 1a2.5 "}))
            Assert.Equal("", extract.Invoke(form, {Nothing}))
        End Using
    End Sub
End Class
