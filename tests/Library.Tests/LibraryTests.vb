Imports SystemDef.SystemDefWrap

' Tests through the library parts' own code: a parameter row's range check.
Public Class LibraryTests

    ''' <summary>
    ''' Two limit cases are checked: 120 written through SetNumericValue must come back as decMax
    ''' 100.
    ''' </summary>
    <Fact>
    Public Sub ValueRowClampsIntoItsLimits()
        Using ctrl As New EditIfControl.uEditIfControl
            Dim udtLimit As cSystemDef.LIMIT_PARAM
            udtLimit.decMax = 100D : udtLimit.decMin = -50D : udtLimit.decIncriment = 1D
            ctrl.SetNumericValue(120D, udtLimit)
            Assert.Equal(100D, ctrl.IsNumericValue)
            ' -80, set through the property, must clamp to decMin -50, and the limits must stay as
            ' given.
            ctrl.IsNumericValue = -80D
            Assert.Equal(-50D, ctrl.IsNumericValue)
            Assert.Equal(-50D, ctrl.LimitParam.decMin)
        End Using
    End Sub
End Class
