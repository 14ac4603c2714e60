''' <summary>
''' Module deTrendDef contains classes that defines various ringChains' detrending routines. 
''' All detrending routines are based on the class
''' "deTrender" and its subclasses which are defined in
''' this module.
''' </summary>
''' <remarks>
''' Each ringChain has a "deTrender" member. This member defines an object
''' that handles all detrending issues. When detrending is demanded, the chain's routines
''' create an object that is a subclass to "deTrender". This new object is made the
''' member of the ringChain that installs it in the chain's "myDeTrender" variable.
''' The detrending routines of the chain then call functions and subs in their current "myDeTrender" 
''' variable. 
''' </remarks>
Module deTrendDef

    ''' <summary>
    ''' Creates one detrender of each kind for the given ringChain and returns them in an array.
    ''' </summary>
    Function getDeTrenders(ByVal myRingChain As ringChain, ByRef trenderArray() As deTrender) As deTrender()
        Dim i As Integer

        ' Six slots, 0 to 5. Callers rely on this fixed order: raw, negExp, heavy, indiv mean,
        ' polynom, corridor.
        ReDim trenderArray(5)

        trenderArray(0) = New deTrender(myRingChain, 0)
        trenderArray(1) = New negExpDeTrender(myRingChain, 1)
        trenderArray(2) = New heavyDeTrender(myRingChain, 1)
        trenderArray(3) = New indivMeanDeTrender(myRingChain, 1)
        trenderArray(4) = New polynomDeTrender(myRingChain, 1, False)
        ' The corridor detrender is the only one built with more than one curve slot.
        trenderArray(5) = New corridorDeTrender(myRingChain, 3)

        getDeTrenders = trenderArray
    End Function

    Friend Class deTrender

        ''' <summary>
        ''' Be prepared for a deTrended ring width array. The first element will always be zero,
        ''' so just ignore it. There is also an inner variable "_deTrendedRwidth" that is defined 
        ''' in the source code. Please get around it using "deTrendedWidth".
        ''' </summary>
        ''' <remarks></remarks>
        Friend deTrendedRwidth() As Single

        ''' <summary>
        ''' Detrending curves (ring width curves of the different selected detrending methods.
        ''' There is also a similar variable in the source code "_deTrendingCurve". Please use 
        ''' the function "deTrendingCurve(n)" instead.
        ''' </summary>
        ''' <remarks></remarks>
        Friend _deTrendingCurve()() As Single

        ''' <summary>
        ''' This variable indicates which degree the polynoms used for detrending should have. The
        ''' variable is only interesting if it is actually used by the detrending method. If this 
        ''' deTrending method uses the variable, the "deTrendOrderUsed" will be set to true.
        ''' </summary>
        ''' <remarks></remarks>
        Public deTrendOrderUsed As Boolean = False    'Payed attention to?

        ''' <summary>
        ''' If this deTrending method uses parameters, they should be preserved here. Typically, 
        ''' "deTrendOrder" defines which degree polynomes used for deTrending are supposed to have.
        ''' </summary>
        ''' <remarks></remarks>
        Public deTrendOrder As Integer = 0

        ''' <summary>
        ''' The number of curves in the array "_deTrendingCurve".
        ''' </summary>
        ''' <remarks>Can be 0 only in deTrender (only raw!)</remarks>
        Public deTrendingCurves As Integer = 0        'Generally single, but not in deTrender and 'For corridor-detrender (2)

        ''' <summary>
        ''' The ringchain that this object belongs to.
        ''' </summary>
        ''' <remarks></remarks>
        Public myRingchain As ringChain = Nothing

        ''' <summary>
        ''' Name of detrending
        ''' </summary>
        ''' <remarks></remarks>
        Public name As String = "No detrend"

        ''' <summary>
        ''' "_useOldMethod" indicates if the detrender is supposed to use the "official", "best"
        ''' values for his detrending, or if he should use older values. Only interesting for
        ''' the corridor detrender(?)
        ''' </summary>
        ''' <remarks></remarks>
        Friend _useOldMethod As Boolean = False

        ''' <summary>
        ''' "setupDone" tells us if a certain detrender's (major) setup phase is finished.
        ''' </summary>
        ''' <remarks></remarks>
        Friend setupDone As Boolean = False
        ''' <summary>
        ''' Set by negExpDeTrender after each calculation. It is False when the fit fell back to a
        ''' flat mean.
        ''' </summary>
        Friend negExpSucceed As Boolean = False         'Used for return value

        Sub New(ByVal _myRingChain As ringChain, ByVal curves As Integer)    'No place for terminated ring width curves
            'Just initiate stuff
            myRingchain = _myRingChain
            deTrendingCurves = curves
            ' Gives curves slots (0 to curves - 1), each Nothing until a setupDeTrending fills it.
            ' With curves = 0 the array itself stays Nothing.
            If deTrendingCurves > 0 Then ReDim _deTrendingCurve(curves - 1)
            ' The object is still built when the chain is missing. Only a message is shown.
            If myRingchain Is Nothing Then
                MsgBox("Error when creating deTrender")
            End If
        End Sub

        ''' <summary>
        ''' Releases all data arrays, possibly using dimension discrements to maximize 
        ''' memory saving. Mostly generic code that is called by overriding functions in subclasses.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub releaseAllArrays()
            Dim i As Integer
            Dim ni As Integer

            deTrendedRwidth = Nothing
            ' The outer array is kept so the slot count does not change. Emptied slots make the
            ' next setupDeTrending recalculate.
            If (Not _deTrendingCurve Is Nothing) Then
                ni = _deTrendingCurve.Length
                For i = 0 To ni - 1
                    _deTrendingCurve(i) = Nothing
                Next
            End If
        End Sub

        ''' <summary>
        ''' Return "deTrendedRwidth" array, or possibly simply return the ringChain's 
        ''' "rwidth" variable if "deTrendingCurves" is 0. Remember: The first element of the array
        ''' is always 0!
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function deTrendedCurve() As Single()
            If deTrendingCurves = 0 Then
                deTrendedCurve = myRingchain.Rwidth
            Else
                ' If setup fails the result is Nothing.
                If setupDeTrended(False) Then deTrendedCurve = deTrendedRwidth
            End If
        End Function

        ''' <summary>
        ''' Fetch the value of deTrendedRwidth at a specific ring 
        ''' </summary>
        ''' <param name="ix">The index of the array to read</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function detrendedValue(ByVal ix As Integer) As Single
            Dim curve() As Single = deTrendedCurve()

            ' Slot 0 is never a ring, so ix must be 1 to rings. Out of range, or with no curve,
            ' the result is 0.
            If (Not curve Is Nothing) And (ix > 0) And (ix <= myRingchain.rings) Then
                detrendedValue = curve(ix)
            End If
        End Function

        ''' <summary>
        ''' Set a new value fo the "deTrendOrder" variable, and possibly release detrending
        ''' curves then the order changes. Also set up a value for _useOldMethod.
        ''' </summary>
        ''' <param name="newOrder">Order to set</param>
        ''' <param name="useOldMethod">A value or recalculate the detrending curve.</param>
        ''' <remarks></remarks>
        Public Sub setOrder(ByVal newOrder As Integer, ByVal useOldMethod As Boolean)
            ' Curves are dropped only on a real change, so repeated calls with the same values
            ' keep the cached result. The next read recalculates.
            If (deTrendOrder <> newOrder) Or (_useOldMethod <> useOldMethod) Then
                _deTrendingCurve(0) = Nothing
                deTrendedRwidth = Nothing
                deTrendOrder = newOrder
                _useOldMethod = useOldMethod
            End If
        End Sub

        ''' <summary>
        ''' Calculates a specific value on a detrending curve (using a defined index into an
        ''' array representing a detrending curve)
        ''' </summary>
        ''' <param name="curveNumber">The detrending curve to read (in the case where a deTrender has more than one deTrending curve)</param>
        ''' <param name="ix">The place to read at the detrending curve</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function deTrendingCurve(ByVal curveNumber As Integer, ByVal ix As Integer) As Single
            If deTrendingCurves = 0 Then
                ' With no curve, 1 is returned as a neutral divisor.
                deTrendingCurve = 1
                Exit Function
            End If

            ' And does not short-circuit, so every operand is evaluated, and setupDeTrending
            ' always runs. curveNumber counts from 1.
            If setupDeTrending(False) And (Not _deTrendingCurve(curveNumber - 1) Is Nothing) And (ix > 0) And (ix <= myRingchain.rings) Then
                deTrendingCurve = _deTrendingCurve(curveNumber - 1)(ix)
            End If
        End Function


        ''' <summary>
        ''' Tests the existence and sets up a detrending curve (specifically, 
        ''' the "_deTrendingCurve()" array). The test involves testing for existence,
        ''' and possibly allocating new memory (depending on parameters).
        ''' </summary>
        ''' <param name="doSetup">A boolean parameter. If true, always allocate new memory.</param>
        ''' <returns>Returns true on success</returns>
        ''' <remarks></remarks>
        Friend Overridable Function setupDeTrending(ByVal doSetup As Boolean) As Boolean
            Dim valTable() As Single
            Dim setToZero As Single
            Dim i As Integer

            If (deTrendingCurves = 0) Then
                'Nothing to do
                setupDeTrending = True
            Else
                ' A cached curve is reused unless doSetup forces a new one.
                If (Not _deTrendingCurve(0) Is Nothing) And (Not doSetup) Then
                    setupDeTrending = True
                Else
                    setupDeTrending = False
                    'Raw data does not allow calculation
                    If (Not myRingchain Is Nothing) Then
                        If (myRingchain.rings >= 0) Then
                            ' rings + 1 elements so rings 1 to rings index directly; slot 0 stays
                            ' unused. Every value is 0 until a subclass fills it.
                            ReDim valTable(myRingchain.rings)
                            _deTrendingCurve(0) = valTable
                            setupDeTrending = True  'But no values set...
                        End If
                    End If
                End If
            End If
        End Function


        ''' <summary>
        ''' Checks if a detrended ring width (stored in "deTrendedRwidth")exists,
        ''' and have been calculated. Also tests the existence of the detrending curves
        ''' through a call to "setupDeTrending(doSetup)". If OK, call "initiateDeTrendedRwidth(doSetup)".
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks>Testing ok 20040818</remarks>
        Friend Overridable Function setupDeTrended(ByVal doSetup As Boolean) As Boolean
            'Always return true without considerations (override in subclasses)

            setupDeTrended = True
        End Function

        ''' <summary>
        '''Provide a default method of calculating a "deTrendedRwidth" array as
        '''well a a test for it's existence. The calls "setupTrendedWidth". Requires generally 
        '''that deTrendingCurves = 1. Returns true on success.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function simpleSetupDeTrended(ByVal doSetup As Boolean) As Boolean
            Dim myrwidth() As Single
            Dim rings As Integer
            Dim i As Integer

            ' Recomputed only when forced or missing. _deTrendingCurve(0) must already hold at
            ' least rings + 1 values.
            If doSetup Or (deTrendedRwidth Is Nothing) Then
                rings = myRingchain.rings
                ReDim deTrendedRwidth(rings)

                For i = 1 To rings
                    ' Curve values at or below 0.001 give 0 instead of a division that could blow
                    ' up. Example: width 1.2 over curve 0.8 gives 1.5.
                    If (_deTrendingCurve(0)(i) > 0.001) Then
                        deTrendedRwidth(i) = myRingchain.Rwidth(i) / _deTrendingCurve(0)(i)
                    Else
                        deTrendedRwidth(i) = 0
                    End If
                Next i
                simpleSetupDeTrended = True

            Else
                simpleSetupDeTrended = True
            End If

        End Function

    End Class


    ''' <summary>
    ''' Class heavyDeTrender (<< "deTrender") contains variables and functions to
    ''' allow heavy detrending. Requires that the "deTrendingCurves" = 1. Always returns true
    ''' when calculating. Is a subclass to "deTrender".
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class heavyDeTrender
        Inherits deTrender

        ''' <summary>
        ''' Constructor sets it's name to "heavy detrend"
        ''' </summary>
        ''' <param name="_myRingChain"></param>
        ''' <param name="curves"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal _myRingChain As ringChain, ByVal curves As Integer)
            MyBase.New(_myRingChain, curves)
            name = "Heavy detrend"
        End Sub

        ''' <summary>
        ''' Sets up the detrending array _deTrendingCurves(0). Included in this procedure
        ''' is a test of the existence of the previously allocated array using the
        ''' "setupDeTrending(doSetup)" function. If OK, detrend the data!
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks>Testing looks ok 20040815</remarks>
        Friend Overrides Function setupDeTrending(ByVal doSetup As Boolean) As Boolean
            'This specific setupDeTrending sets up the values in _deTrendingCurve only. 
            Dim dVal As Double
            Dim weight As Double       'Sum of weights
            Dim oWeight As Double      'Original weight
            Dim depFactor As Double
            Dim ix As Integer
            Dim ixLow, ixHigh, ixUsed As Integer
            Dim ixMin, ixReduced As Integer
            Dim rings As Integer
            Dim i As Integer
            Dim myDTP As parameters.heavyDetrendParametersT

            'First check if setup is needed and changed
            If (myRingchain.last_HeavyDetrendParameters Is Nothing) OrElse parameters.p_heavyDetrendParameters.changedParam(myRingchain.last_HeavyDetrendParameters) Then
                doSetup = True
                deTrendedRwidth = Nothing
            End If
            ' Stored so the next call can compare against the parameters used now.
            myRingchain.last_HeavyDetrendParameters = parameters.p_heavyDetrendParameters.getcopy(myRingchain.last_HeavyDetrendParameters)

            If (_deTrendingCurve(0) Is Nothing) Or doSetup Then
                If MyBase.setupDeTrending(doSetup) Then
                    ' Turns off error trapping, so errors in the loop reach the caller.
                    On Error GoTo 0

                    'Get current parameters
                    myDTP = parameters.p_heavyDetrendParameters

                    rings = myRingchain.rings
                    ' With fewer than 3 rings this returns False, and the curve stays all zero.
                    If rings < 3 Then
                        Exit Function
                    End If

                    'default values
                    ixUsed = myDTP.frameLength \ 2
                    ixMin = myDTP.frameMinimumLength \ 2
                    ixReduced = 0

                    'Algorithm: Run through the data array with an (odd numbered)
                    'window of length nInclude. Total weight is effectively shild 
                    'in the case where edge effects apply.
                    'Calculate total weight in the corridor (that we may always)
                    'divide by this total weight. (In practice I assume that the
                    'total weight equals nInclude, but this may not be true
                    'unless we have enough datapoints to use.
                    'Algorithm copied from corridor()

                    For ix = 1 To rings
                        ixLow = System.Math.Max(1, ix - ixUsed)   'Lower limit
                        ixHigh = System.Math.Min(rings, ix + ixUsed)  'higher limit

                        ' The window is lopsided only where it was clipped at ring 1 or ring
                        ' rings. It is then made symmetric if at least ixMin rings remain on each
                        ' side. Otherwise it becomes a one-sided block of frameMinimumLength rings
                        ' at that end.
                        If (ix - ixLow) <> (ixHigh - ix) Then
                            'We want to reduce the window
                            ixReduced = System.Math.Min(ix - ixLow, ixHigh - ix)

                            ' Example: rings 100, ixUsed 5, ix 3 gives ixLow 1, ixHigh 8,
                            ' ixReduced 2. With ixMin 2 the window becomes 1 to 5.
                            If ixReduced >= ixMin Then
                                ixLow = ix - ixReduced
                                ixHigh = ix + ixReduced

                            Else
                                'We try to fix the problem when we reach an end
                                If (ixLow = 1) Then
                                    ixHigh = System.Math.Min(rings, myDTP.frameMinimumLength)
                                ElseIf (ixHigh = rings) Then
                                    ixLow = System.Math.Max(1, rings - myDTP.frameMinimumLength + 1)
                                Else
                                    MsgBox("Error in setupDeTrending of Heavy Detrender")
                                End If
                            End If
                        End If

                        dVal = 0
                        weight = 0
                        ' The centre ring gets weight 1 only if includeMiddlePoint is set.
                        If myDTP.includeMiddlePoint Then
                            dVal = myRingchain.Rwidth(ix)
                            weight = 1
                        End If

                        ' Weights fall geometrically with distance on each side. Example: start 1,
                        ' factor 0.5 gives neighbours the weights 1, 0.5, 0.25.
                        depFactor = myDTP.depreciateStartFactor

                        For i = ix - 1 To ixLow Step -1
                            dVal = dVal + depFactor * myRingchain.Rwidth(i)
                            weight = weight + depFactor
                            depFactor = depFactor * myDTP.depreciateFactor
                        Next

                        depFactor = myDTP.depreciateStartFactor

                        For i = ix + 1 To ixHigh
                            dVal = dVal + depFactor * myRingchain.Rwidth(i)
                            weight = weight + depFactor
                            depFactor = depFactor * myDTP.depreciateFactor
                        Next

                        ' Weight is 0 only when the centre is excluded and no neighbour adds
                        ' weight. That ring then keeps the 0 it got at allocation.
                        If weight > 0 Then
                            _deTrendingCurve(0)(ix) = dVal / weight
                        End If

                    Next ix
                    setupDeTrending = True

                Else    'Couldn't setup _deTrendingCurve array
                    'Does nothing
                    setupDeTrending = True
                End If

            Else
                setupDeTrending = True
            End If

        End Function


        ''' <summary>
        ''' Requires that the detrending curve has already been calculated. If so, try to 
        ''' calculate the detrended width array through a call to "simpleSetupDeTrended(doSetup)".
        ''' Always returns true.
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks>Testing ok 20040815</remarks>
        Friend Overrides Function setupDeTrended(ByVal doSetup As Boolean) As Boolean
            'Throws away a smoothed version of the data
            If setupDeTrending(doSetup) Then
                setupDeTrended = simpleSetupDeTrended(doSetup)
            End If
        End Function

    End Class


    ''' <summary>
    ''' Class indivMeanDeTrender (<< "deTrender") calculates a mean value of all entries
    ''' with a ring width > 0. Uses "deTrendingCurves = 1". Always returns true.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class indivMeanDeTrender
        Inherits deTrender

        ''' <summary>
        ''' Constructor sets it's name to "Indiv mean"
        ''' </summary>
        ''' <param name="_myRingChain"></param>
        ''' <param name="curves"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal _myRingChain As ringChain, ByVal curves As Integer)
            MyBase.New(_myRingChain, curves)
            name = "Indiv. mean"
        End Sub

        ''' <summary>
        ''' Sets up the detrending array _deTrendingCurve(0). Included in this procedure
        ''' is a test of the existence of the previously allocated array using  
        ''' "setupDeTrending(doSetup)". If OK, detrend the data!
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks>Testing looks ok 20040815</remarks>
        Friend Overrides Function setupDeTrending(ByVal doSetup As Boolean) As Boolean
            'This specific setupDeTrending sets up the values in _deTrendingCurve only. Ok!!
            Dim entries As Integer
            Dim i As Integer
            Dim avg As Double
            Dim rings As Integer

            ' Recomputed only if missing or forced. This also fills deTrendedRwidth directly,
            ' which setupDeTrended relies on.
            If (_deTrendingCurve(0) Is Nothing) Or doSetup Then
                If MyBase.setupDeTrending(doSetup) Then
                    'ok 20040815 .vb
                    On Error GoTo 0
                    rings = myRingchain.rings
                    ReDim deTrendedRwidth(rings)
                    entries = 0
                    avg = 0
                    ' The sum takes every ring, but only nonzero rings are counted. Zero rings
                    ' therefore do not pull the mean down. Example: 2, 0, 4 gives mean 3, and
                    ' detrended values 0.667, 0 and 1.333.
                    For i = 1 To rings
                        avg = avg + myRingchain.Rwidth(i)
                        If myRingchain.Rwidth(i) <> 0 Then
                            entries = entries + 1
                        End If
                    Next

                    ' If every width is 0, or the sum is not positive, both arrays stay all zero.
                    If (entries > 0) And (avg > 0) Then
                        'Calculate avarage
                        avg = avg / entries
                        For i = 1 To rings
                            deTrendedRwidth(i) = myRingchain.Rwidth(i) / avg
                            _deTrendingCurve(0)(i) = avg
                        Next
                    End If
                    setupDeTrending = True

                Else    'Couldn't setup _deTrendingCurve array
                    'Does nothing
                    setupDeTrending = True
                End If

            Else
                setupDeTrending = True
            End If
        End Function

        ''' <summary>
        ''' Just returns "setupDeTrending(doSetup)".
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks>Testing looks ok 20040815</remarks>
        Friend Overrides Function setupDeTrended(ByVal doSetup As Boolean) As Boolean
            ' deTrendedRwidth is built together with the curve, so setupDeTrending covers both.
            setupDeTrended = setupDeTrending(doSetup)  'ok!!
        End Function

    End Class


    ''' <summary>
    ''' negExpDeTrender (<< deTrender) calculates negative exponential detrendingCurves.
    ''' Uses "deTrendingCurves= 1" and calculates only a single curve. Always returns true.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class negExpDeTrender
        Inherits deTrender

        ''' <summary>
        ''' The last 50 rings form the tail region in getPlateau. 50 is also the length limit in its
        ''' short-series branch.
        ''' </summary>
        Private Const steepLng As Integer = 50                  'Length for negExp calculations

        ''' <summary>
        ''' Constructor sets it's name to "Neg exp". 
        ''' </summary>
        ''' <param name="_myRingChain"></param>
        ''' <param name="curves"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal _myRingChain As ringChain, ByVal curves As Integer)
            MyBase.New(_myRingChain, curves)
            name = "NegExp detrend"
        End Sub

        ''' <summary>
        ''' Given the datad of this chain, calculate a plateau below which we should
        ''' start a negative exponential calculation, typically used by the "calcNegExpDeTrendingCurve()"
        ''' function. Also returns the first "steep Index". Returns true on success.
        ''' </summary>
        ''' <param name="ret_plateau"></param>
        ''' <param name="ret_MeanV"></param>
        ''' <param name="ret_steepIx"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function getPlateau(ByRef ret_plateau As Double, ByRef ret_MeanV As Double, ByRef ret_steepIx As Integer) As Boolean
            Dim firstPartLng As Integer, lastPartLng As Integer
            Dim lastPartMean As Single, lastPartEntries As Integer
            Dim firstPartMean As Single, firstPartEntries As Integer
            Dim totalMean As Single
            Dim midlng As Integer   ' Initial value used when the record is short
            Dim lastVal As Single
            Dim rings As Integer
            Dim i As Integer

            'Interesting to know that trendline using negative exponential
            'can not be compared to an moving average method. Here a vague
            'interpretation of the areas surrounding the center of the data
            'set would be enough.
            On Error GoTo Err_TEST

            'Start by looking at the "trend area"...
            rings = myRingchain.rings
            ' An empty chain returns False.
            If rings = 0 Then Exit Function

            For i = 1 To rings
                totalMean = myRingchain.Rwidth(i) + totalMean
            Next

            totalMean = totalMean / rings
            ' The mean is returned even when no plateau is found. The caller uses it as a flat
            ' fallback curve.
            ret_MeanV = totalMean

            ' Long series: the last 51 rings (midlng to rings) are compared with all rings before
            ' them. Each mean divides by the count of positive rings only.
            If rings > 70 Then
                'Long series: compare the last values to the values before them
                midlng = rings - steepLng

                For i = midlng To rings
                    lastVal = myRingchain.Rwidth(i)
                    lastPartMean = lastPartMean + lastVal
                    If lastVal > 0 Then lastPartEntries = lastPartEntries + 1
                Next

                lastPartMean = lastPartMean / lastPartEntries

                For i = 1 To (midlng - 1)
                    lastVal = myRingchain.Rwidth(i)
                    firstPartMean = firstPartMean + lastVal
                    If lastVal > 0 Then firstPartEntries = firstPartEntries + 1
                Next
                firstPartMean = firstPartMean / firstPartEntries

                ' A plateau of 0.7 times the earlier mean is set only when the tail is wider than
                ' the earlier part. Otherwise the result is False.
                If firstPartMean < lastPartMean Then
                    ret_plateau = 0.7 * firstPartMean
                    getPlateau = True
                End If
            Else
                midlng = 1

                ' Short series: the first and last rings \ 2 rings are compared. An odd middle
                ' ring is left out.
                firstPartLng = rings \ 2
                firstPartEntries = 0
                lastPartEntries = 0

                For i = 1 To firstPartLng
                    firstPartMean = firstPartMean + myRingchain.Rwidth(i)
                    If myRingchain.Rwidth(i) > 0 Then
                        firstPartEntries = firstPartEntries + 1
                    End If
                    lastVal = myRingchain.Rwidth(rings - i + 1)

                    lastPartMean = lastPartMean + lastVal
                    If lastVal > 0 Then
                        lastPartEntries = lastPartEntries + 1
                    End If

                Next

                firstPartMean = firstPartMean / firstPartEntries
                lastPartMean = lastPartMean / lastPartEntries

                ' The tail must beat the start by more than 10%. Example: start mean 1.0 and tail
                ' mean 1.2 qualify, because 1.1 < 1.2.
                If 1.1 * firstPartMean < lastPartMean Then
                    ' For 51 to 70 rings, the plateau is half the mean of the rings before the
                    ' last 50. Shorter series get plateau 0.
                    If rings > steepLng Then
                        firstPartMean = 0
                        firstPartEntries = 0
                        For i = 1 To rings - steepLng
                            firstPartMean = firstPartMean + myRingchain.Rwidth(i)
                            If myRingchain.Rwidth(i) > 0 Then
                                firstPartEntries = firstPartEntries + 1
                            Else
                                'Hmm... If the hypothesis is right, then I don't 
                                'have to do anything here
                            End If
                        Next
                        ret_plateau = 0.5 * firstPartMean / firstPartEntries
                    Else
                        ret_plateau = 0
                    End If

                    getPlateau = True

                End If
            End If

            ret_steepIx = midlng

            Exit Function


' Errors show a message and return False.
Err_TEST:       'Let's find an Error...!!!!
            MsgBox(Err.Description)
        End Function

        ''' <summary>
        ''' Calculates the fit error, i.e. the mean of how much the exponential curve 
        ''' (that is marked by it's initial start value eStart, and the exponential constant)
        ''' "stand above" or "below" the actual ring width curve.
        ''' </summary>
        ''' <param name="expConst">Exponential constant (negative) </param>
        ''' <param name="startVal">Start value of exponential curve </param>
        ''' <param name="plateau">Value when exponential curve tends to zero </param>
        ''' <param name="upperError">Value -- Should be given back as error duw to curve being above the ringwidth curve.</param>
        ''' <param name="lowerError">Value -- Should be given back as error duw to curve being below the ringwidth curve.</param>
        ''' <returns>Returns true on success. </returns>
        ''' <remarks></remarks>
        Private Function calcFitError(ByRef expConst As Double, ByRef startVal As Double, ByRef plateau As Double, ByRef upperError As Double, ByRef lowerError As Double) As Boolean
            Dim lst As Double
            Dim rings As Integer
            Dim delta As Double
            Dim wList As Single
            Dim upperSum, lowerSum As Double
            Dim i, j, entries As Integer

            'CALCULATES THE FITERROR IN DETRENDING TEST ON NEGATIVE EXPONENTIALS
            'DATA CAN NOT BE USED FOR NON EQUIDISTANTLY DATED DATA

            On Error GoTo err_Det

            rings = myRingchain.rings
            ' At most 80 rings are compared, walking back from the last ring. At i = 1 the
            ' exponent is 0, so the curve equals startVal there.
            j = System.Math.Min(80, rings)
            For i = 1 To j
                ' Example: startVal 2, plateau 0.5, expConst -0.07, i = 11 gives 1.5 * e^-0.7 +
                ' 0.5, about 1.245.
                lst = ((startVal - plateau) * System.Math.Exp(expConst * (i - 1))) + plateau
                wList = myRingchain.Rwidth(rings - i + 1)

                ' Only positive widths count. upperError is the mean amount by which rings exceed
                ' the curve. lowerError is the mean amount by which the curve exceeds them.
                If wList > 0 Then
                    entries = entries + 1
                    delta = wList - lst
                    If delta > 0 Then
                        upperSum = upperSum + delta
                    Else
                        lowerSum = lowerSum + System.Math.Abs(delta)
                    End If
                End If
            Next

            upperError = upperSum / entries
            lowerError = lowerSum / entries
            calcFitError = True

            Exit Function
err_Det:

            MsgBox(Err.Description)
        End Function


        ''' <summary>
        ''' Just makes a good guess at the exponential starting value. See source code from version 6.2
        ''' </summary>
        ''' <param name="eStart">Where the result is returned</param>
        ''' <returns>Returns true if preformed at all</returns>
        ''' <remarks></remarks>
        Private Function getExpStartValue(ByRef eStart As Double) As Boolean
            'Gets an exponential start value...
            Dim i, j As Integer
            Dim firstPartComp0, secondPartComp0, comp As Double
            Dim firstPartEntries, secondPartEntries As Integer
            Dim rings As Integer
            Dim myRingVal As Single

            rings = myRingchain.rings
            ' Under 16 rings the result is False, and eStart is left unchanged.
            If rings < 16 Then

            Else
                ' For 30 or more rings, 15 rings are used. firstPart is the last j rings, and
                ' secondPart is the j rings before them.
                j = CInt(System.Math.Min(rings / 2, 15))

                For i = 1 To j
                    myRingVal = myRingchain.Rwidth(rings - i + 1)
                    firstPartComp0 = firstPartComp0 + myRingVal
                    If myRingVal > 0 Then firstPartEntries = firstPartEntries + 1

                    myRingVal = myRingchain.Rwidth(rings - j - i + 1)
                    secondPartComp0 = secondPartComp0 + myRingVal
                    If myRingVal > 0 Then secondPartEntries = secondPartEntries + 1
                Next

                If firstPartEntries > 0 Then firstPartComp0 = firstPartComp0 / firstPartEntries
                If secondPartEntries > 0 Then secondPartComp0 = secondPartComp0 / secondPartEntries
                ' Used only when the last block is wider than the block before it. The value then
                ' extrapolates half the difference past it. Example: means 2.0 and 1.6 give 2.2.
                If firstPartComp0 > secondPartComp0 Then
                    'What follows is "un-poetic"... Just follow steps...
                    eStart = firstPartComp0 + 0.5 * (firstPartComp0 - secondPartComp0)
                    getExpStartValue = True
                End If

            End If

        End Function

        ''' <summary>
        ''' Calculates detrendingCurve
        ''' </summary>
        ''' <param name="doSetup">Whether or not this is a first pass through this function after
        ''' resetting some parameters</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overrides Function setupDeTrending(ByVal doSetup As Boolean) As Boolean
            Dim retVal As Boolean

            ' A cached curve is reused unless doSetup forces a new one.
            If (Not _deTrendingCurve(0) Is Nothing) And (Not doSetup) Then
                setupDeTrending = True
                'Already done
                Exit Function
            End If

            'ok 20040816
            If Not MyBase.setupDeTrending(doSetup) Then     'Memory ok
                setupDeTrending = True
                Exit Function
            End If
            ' calcNegExpDeTrendingCurve puts its own new array in slot 0.
            retVal = calcNegExpDeTrendingCurve()
            setupDeTrending = retVal
        End Function


        ''' <summary>
        ''' Calculates the detrendingCurve. Returns true on success
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks>ok 20040816</remarks>
        Private Function calcNegExpDeTrendingCurve() As Boolean
            Dim _plateau As Double, dval As Double
            Dim expStart As Double
            Dim steepIx As Integer
            Dim rings As Integer
            Dim i As Integer
            Dim meanV As Double, MidVal As Double
            Dim eStart As Double, eFinal As Double, ePrev As Double, eConst As Double
            Dim diffe As Integer
            Dim newParam As Boolean = True
            Dim eError, eErrorOpp As Double

            rings = myRingchain.rings
            On Error GoTo Err_Exit

            ' An empty chain returns False.
            If rings = 0 Then Exit Function

            ' With no plateau, eConst stays 0 and the curve falls back to the flat mean.
            If Not getPlateau(_plateau, meanV, steepIx) Then
                'Plateau behaviour
            Else
                ' Without a start value, the jump keeps eConst at 0, which also gives the flat
                ' mean.
                If Not getExpStartValue(expStart) Then GoTo Test_Err

                'Calculate with a lovely 4 step algorithm (doing the maths!!!)
                'Slope rejection algorithm
                eStart = 0 : eFinal = -0.5
                eConst = -0.07          'Start value
                If Not calcFitError(eConst, expStart, _plateau, eError, eErrorOpp) Then
                    eConst = 0
                Else
                    dval = System.Math.Abs(eError - eErrorOpp)
                    ' It stops when the two error means differ by 0.01 or less, or after 10
                    ' halvings.
                    While (dval > 0.01) And (diffe < 10)
                        diffe = diffe + 1
                        If eError > eErrorOpp Then eFinal = eConst Else eStart = eConst

                        ' Example from -0.07: if rings lie above the curve the next value is
                        ' -0.035; otherwise it is -0.285.
                        eConst = eFinal + (eStart - eFinal) / 2

                        ' A failed error calculation drops to the flat mean.
                        If Not calcFitError(eConst, expStart, _plateau, eError, eErrorOpp) Then
                            eConst = 0
                            Exit While
                        Else
                            dval = System.Math.Abs(eError - eErrorOpp)

                        End If
                    End While
                End If
            End If

Test_Err:           'Make a calculation anyway

            ' rings + 1 elements, with slot 0 unused. This replaces the array the base class
            ' allocated.
            Dim _deTrendingCurveAUX(rings) As Single

            _deTrendingCurve(0) = _deTrendingCurveAUX

            For i = 1 To rings
                If eConst = 0 Then
                    ' meanV divides by all rings, zeros included.
                    _deTrendingCurve(0)(i) = meanV
                Else
                    ' Equals expStart at the last ring and approaches the plateau going back.
                    ' Example: expStart 2.2, plateau 0.5, eConst -0.05, 20 rings back gives 1.7 *
                    ' e^-1 + 0.5, about 1.125.
                    _deTrendingCurve(0)(i) = (expStart - _plateau) * System.Math.Exp(eConst * (rings - i)) + _plateau
                End If

            Next

            negExpSucceed = eConst <> 0

            calcNegExpDeTrendingCurve = True
            Exit Function

' Errors return False with no curve change after the failing step.
Err_Exit:
        End Function


        ''' <summary>
        ''' Just returns the value given back a "setupDeTrending(doSetup)". see "deTrender" when in doubt...
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overrides Function setupDeTrended(ByVal doSetup As Boolean) As Boolean
            'calculations are made according to the
            'earlier versions of the program

            If setupDeTrending(doSetup) Then
                setupDeTrended = simpleSetupDeTrended(doSetup)
            End If
        End Function

    End Class


    ''' <summary>
    ''' Class polynomForDeTrend (<<deTrender) makes a best fittnig polynom algorithm
    '''  available to other classes. Doesn't really have a "deTrendingCurves". 
    '''  Use it for segmented detrending (outsite this file).
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class polynomForDeTrend
        Inherits deTrender

        ''' <summary>
        ''' Constructor sets it's name to "Polynom detrender (base)"
        ''' Also loads constants for this class: "deTrendingOrderUsed" and "deTrendOrder"
        ''' </summary>
        ''' <param name="_myRingChain"></param>
        ''' <param name="curves"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal _myRingChain As ringChain, ByVal curves As Integer)
            MyBase.New(_myRingChain, curves)
            deTrendOrderUsed = True
            ' Order 3 unless setOrder changes it.
            deTrendOrder = 3
            name = "Polynom base detrend"
        End Sub

        ''' <summary>
        ''' Given a width array, calculate a corresponding best fitting (trend) polynom. 
        ''' Returns the  trend array
        ''' </summary>
        ''' <param name="widthArray">(Start of) width array input</param>
        ''' <param name="trendArray">(Start of) width array output</param>
        ''' <returns>Returns true on success</returns>
        ''' <remarks></remarks>
        Friend Function calcPolyTrendingCurve(ByVal widthArray() As Single, ByRef trendArray() As Single) As Boolean
            Dim val As Single
            Dim leftVal, rightVal As Double
            Dim rings As Integer, lastMove As Integer
            Dim leftIx, midIx, downIx As Integer
            Dim extendRings, moveLng As Integer
            Dim i As Integer

            On Error GoTo Err_Det

            rings = myRingchain.rings
            ' Fewer than 5 rings returns False, and trendArray is left as passed.
            If (rings < 5) Then Exit Function

            Dim regres As New RegressionObject(deTrendOrder)

            moveLng = rings
            rightVal = 0
            lastMove = 0
            leftVal = 0
            leftIx = 0
            ' Stored as an Integer. Example: 10 rings gives 2, so means are taken over rings 1 to
            ' 3 and 8 to 10. From 16 rings on it is 4.
            extendRings = (System.Math.Min(rings / 4, 4))

            extendRings = System.Math.Max(extendRings, 1)
            midIx = 1 + extendRings
            downIx = rings - extendRings

            rightVal = Mathlib.meanValue(widthArray, 1, midIx, True)   'Right term
            leftVal = Mathlib.meanValue(widthArray, downIx, rings, True)    'Final term

            ' Five extra points at each end, at x -5 to -1 and rings + 1 to rings + 5, hold the
            ' end means. They pull the fitted ends toward those levels.
            For i = -5 To -1
                regres.XYAdd(i, rightVal)
            Next

            For i = 1 To rings
                val = widthArray(i)
                ' Zero or negative widths are left out of the fit.
                If (val > 0) Then
                    regres.XYAdd(i, val)
                End If
            Next

            For i = 1 To 5
                regres.XYAdd(rings + i, leftVal)
            Next

            ' trendArray is ByRef, so the caller's variable, or slot 0 at the call below, gets
            ' this new array.
            ReDim trendArray(rings)
            For i = 1 To moveLng
                trendArray(i) = CSng(regres.RegVal(i))
                ' Values below 0.001 become 0. simpleSetupDeTrended then gives 0 for those rings.
                If trendArray(i) < 0.001 Then trendArray(i) = 0
            Next

            calcPolyTrendingCurve = True
            Exit Function
Err_Det:
            ' Errors show a message and return False.
            MsgBox(Err.Description)
        End Function
    End Class


    ''' <summary>
    ''' The class polynomDeTrender (<<polynomForDeTrend) makes polynomeDetrending 
    ''' available for the outside name. Uses "deTrendCurves"=1.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class polynomDeTrender
        Inherits polynomForDeTrend

        Private _segmented As Boolean = False

        ''' <summary>
        ''' Constructor sets it's name to "polynom detrender"
        ''' </summary>
        ''' <param name="_myRingChain"></param>
        ''' <param name="curves"></param>
        ''' <param name="segmented"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal _myRingChain As ringChain, ByVal curves As Integer, ByVal segmented As Boolean)
            MyBase.New(_myRingChain, curves)
            _segmented = segmented
            name = "Polynom detrend"
        End Sub

        ''' <summary>
        ''' Sets up the detrendingCurve. Tests existence of the detrendedChain through
        ''' "setupDetrending(doSetup) before calculating. Returns true on success.
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks>ok 20040807</remarks>
        Friend Overrides Function setupDeTrending(ByVal doSetup As Boolean) As Boolean

            If (_deTrendingCurve(0) Is Nothing) Or doSetup Then
                'Now we need to do it
                If MyBase.setupDeTrending(doSetup) Then
                    'We'll do what we can......
                    If Not _segmented Then
                        ' The result replaces slot 0 directly, through the ByRef argument.
                        setupDeTrending = calcPolyTrendingCurve(myRingchain.Rwidth, _deTrendingCurve(0))
                    Else
                        'Does nothing at all....
                        MsgBox("Please do not try to use this mechanism!")
                    End If
                Else
                    'Couldn't allocate memory
                    setupDeTrending = True
                End If
            Else
                setupDeTrending = True
            End If
        End Function


        ''' <summary>
        ''' Tests if the detrending Curve exists. If it does, call
        ''' "setupDeTrending(doSetup) to calculate the values on the detrending curve.
        ''' Returns true on success. Just calls "simpleSetupDeTrendedRwidth(doSetup)"
        ''' to set up the final "deTrendedRwidth".
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overrides Function setupDeTrended(ByVal doSetup As Boolean) As Boolean
            If setupDeTrending(doSetup) Then
                setupDeTrended = simpleSetupDeTrended(doSetup)
            End If
        End Function
    End Class


    ''' <summary>
    ''' Implements "corridor" trend line (sometimes called detrending).
    ''' Involves a class in the file "Corridor.cls"
    ''' </summary>
    ''' <remarks></remarks>
    Friend Class corridorDeTrender
        Inherits deTrender

        Private theCorridor As corridor

        ''' <summary>
        ''' Constructor sets it's name to "Corridor detrend".
        ''' Also calls for the deTrendOrderUsed property to be set
        ''' to true, and for order "3" to be used, to indicate that the 
        ''' polynomes deTrendOrder (3 in this case) should be used for detrending.
        ''' </summary>
        ''' <param name="_myRingChain"></param>
        ''' <param name="curves"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal _myRingChain As ringChain, ByVal curves As Integer)
            MyBase.New(_myRingChain, curves)
            'Order may be of importance

            deTrendOrderUsed = True
            deTrendOrder = 3
            name = "Corridor detrend"
        End Sub

        ''' <summary>
        ''' Sets up the deTrendingCurves. Calculation is only possible if the 
        ''' _deTrendingCurve can be set up. In that case, the deTrendedRwidth can also be
        ''' calculated. So asside from tests there reporting is loaded with the code from
        ''' the introductory version of the program up a few lines.
        ''' Remark that the "deTrendingCurves = 3" is used. This is problematic.
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overrides Function setupDeTrending(ByVal doSetup As Boolean) As Boolean

            If (_deTrendingCurve(0) Is Nothing) Or doSetup Then
                'Now we need to do it
                theCorridor = New corridor
                If theCorridor.createCorridorData(myRingchain, deTrendedRwidth, _useOldMethod, True) Then
                    Dim i As Integer
                    Dim setToZero As Single
                    Dim min As Single = 999.0!, val, max As Single

                    Dim rings As Integer = myRingchain.rings
                    max = 0

                    ' Min and max are taken over nonzero values only. 999 is just a starting value
                    ' for min.
                    For i = 1 To rings
                        val = deTrendedRwidth(i)
                        If val <> 0 Then
                            min = System.Math.Min(min, val)
                            max = System.Math.Max(max, val)
                        End If

                    Next

                    ' Negative values are lifted so the smallest lands at 10% of the range above
                    ' zero, and zeros stay zero. Example: min -0.4, max 1.6 gives a shift of 0.6,
                    ' so the values span 0.2 to 2.2.
                    If min < 0 Then

                        'Pull up the curves an equvalent ammount
                        setToZero = -min + 0.1 * System.Math.Abs(max - min)
                        For i = 1 To rings
                            If deTrendedRwidth(i) <> 0 Then
                                deTrendedRwidth(i) = deTrendedRwidth(i) + setToZero
                            End If
                        Next

                    End If

                    setupDeTrending = True


                Else
                    'Couldn't set up corridor data
                    Exit Function
                End If

            Else
                setupDeTrending = True

            End If

        End Function

        ''' <summary>
        ''' The detrended curve will be able to be set up if the detrendedCurve can be established]
        ''' (through a call to "setupDeTrending(doSetup)"). If OK, return true...
        ''' </summary>
        ''' <param name="doSetup"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Overrides Function setupDeTrended(ByVal doSetup As Boolean) As Boolean
            ' True only when setupDeTrending succeeded. Otherwise the result is False.
            If setupDeTrending(doSetup) Then setupDeTrended = True
        End Function

    End Class
End Module
