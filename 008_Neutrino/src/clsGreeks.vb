' Prices European options under a Black-Scholes model with a continuous yield, computes their
' sensitivities, finds implied volatility from an observed option price, and computes moment
' statistics for Single arrays. Every pricing and Greek method rebuilds d1, and d2 where needed,
' from the same six inputs and passes them to the private CND and phi helpers. IVCall and IVPut
' call blsCall or blsPut and Vega on every iteration. Skewness and Kurtosis depend on Mean and
' Var, and Var and StdDev depend on Mean. No state is shared apart from the tolerance constant,
' and each method sends exceptions to ErrorLog and then returns the default 0.
Imports ClassLibrary

Public Class clsGreeks

    ''' <summary>
    ''' Absolute price tolerance for the implied volatility loops: iteration stops once the model
    ''' price is within 0.000001 of the target price.
    ''' </summary>
    Private Const cACCURACY As Double = 0.000001

#Region " Statistical Functions "

    ''' <summary>
    ''' Approximates the standard normal cumulative distribution with a five-term polynomial in K.
    ''' For example, at X = 0, L is 0 and K is 1, so the coefficients sum to about 1.2533.
    ''' Multiplied by 1/sqrt(2π) ≈ 0.3989, that gives about 0.5, so the result is about 0.5.
    ''' </summary>
    Private Function CND(ByVal X As Double) As Double

        Try

            Dim result As Double = 0.0
            Dim L As Double
            Dim K As Double
            L = Math.Abs(X)

            ' The polynomial is evaluated on |X| only. It is accurate for the upper tail, and
            ' negative inputs are mirrored afterwards.
            K = 1.0 / (1.0 + 0.2316419 * L)
            result = 1.0 - 1.0 / Math.Sqrt(2 * Math.PI) * Math.Exp(-L * L / 2.0) * (0.31938153 * K + -0.356563782 * K * K + 1.781477937 * K ^ 3.0 + -1.821255978 * K ^ 4.0 + 1.330274429 * K ^ 5.0)

            ' Uses the symmetry N(-x) = 1 - N(x). A negative X reuses the value computed for |X|,
            ' so CND(-0.1) ≈ 1 - 0.5398 = 0.4602.
            If X < 0.0 Then
                Return 1.0 - result
            Else : Return result
            End If

        Catch ex As Exception
            ' If an exception occurs, the function falls through without a Return, so callers get
            ' 0. A NaN input does not throw: it flows through as NaN.
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Standard normal density, about 0.3989 at x = 0. Gamma, Vega, Theta, Volga, Vanna, Charm,
    ''' Color and DualGamma use it for their phi(d1) or phi(d2) factors.
    ''' </summary>
    Private Function phi(ByVal x As Double) As Double

        Try

            Return Math.Exp(-x * x / 2) / Math.Sqrt(2 * Math.PI)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Solves for the volatility at which blsCall equals dValue, using Newton steps that rely on
    ''' Vega. Returns 0 if the price does not converge within the iteration cap, if an exception
    ''' occurs, or if the seed is 0 (see below).
    ''' </summary>
    Public Function IVCall(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dValue As Double, _
                    ByVal dYield As Double) As Double

        Try

            Dim loc_CallValue As Double
            Dim loc_CurrentGuess As Double
            Dim loc_CurrentVega As Double
            Dim i As Integer


            ' The seed is sqrt(2·|ln(S/K) + rT| / T) and ignores dYield. For S = K, r = 0.05 and T
            ' = 1, it is sqrt(0.1) ≈ 0.316. With S = K and r = 0, the seed is 0, d1 becomes NaN
            ' and the loop test below is False, so 0 is returned at once.
            loc_CurrentGuess = (Math.Abs(Math.Log(dPrice / dStrike) + (dRate) * dTime) * 2 / (dTime)) ^ 0.5
            loc_CallValue = blsCall(dPrice, dStrike, dRate, dTime, loc_CurrentGuess, dYield)
            loc_CurrentVega = Vega(dPrice, dStrike, dRate, dTime, loc_CurrentGuess, dYield)

            i = 0
            ' A NaN model price also ends the loop, because any comparison with NaN is False. The
            ' current guess is then returned unchanged.
            While (Math.Abs(dValue - loc_CallValue) > cACCURACY)

                i += 1

                ' Vega returns the price change per one volatility point (divided by 100). The
                ' extra /100 therefore converts the step back to decimal volatility, giving a true
                ' Newton update: σ - (C - target)/(∂C/∂σ).
                loc_CurrentGuess = loc_CurrentGuess - ((loc_CallValue - dValue) / (loc_CurrentVega)) / 100
                loc_CallValue = blsCall(dPrice, dStrike, dRate, dTime, loc_CurrentGuess, dYield)
                loc_CurrentVega = Vega(dPrice, dStrike, dRate, dTime, loc_CurrentGuess, dYield)

                ' i is incremented before this test, so the result of the hundredth update is
                ' never checked. 0 is returned instead, and callers cannot tell that from a real
                ' volatility of 0.
                If i > 99 Then Return 0

            End While

            ' Reached only when the price error is within cACCURACY, or when the error is NaN.
            Return loc_CurrentGuess

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Same seed, Newton step, iteration cap and 0-on-failure behaviour as IVCall, but it matches
    ''' blsPut prices. Put and call vega are equal, so the same Vega supplies the slope.
    ''' </summary>
    Public Function IVPut(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dValue As Double, _
                    ByVal dYield As Double) As Double

        Try

            Dim loc_PutValue As Double
            Dim loc_CurrentGuess As Double
            Dim loc_CurrentVega As Double
            Dim i As Integer


            loc_CurrentGuess = (Math.Abs(Math.Log(dPrice / dStrike) + (dRate) * dTime) * 2 / (dTime)) ^ 0.5
            loc_PutValue = blsPut(dPrice, dStrike, dRate, dTime, loc_CurrentGuess, dYield)
            loc_CurrentVega = Vega(dPrice, dStrike, dRate, dTime, loc_CurrentGuess, dYield)

            'the values seem not to convert to every single low numbers, 
            'hence set 'i' to loop 100 times only

            i = 0
            While (Math.Abs(dValue - loc_PutValue) > cACCURACY)

                i += 1
                ' The /100 offsets the per-point scaling of Vega, exactly as in IVCall.
                loc_CurrentGuess = loc_CurrentGuess - ((loc_PutValue - dValue) / (loc_CurrentVega)) / 100
                loc_PutValue = blsPut(dPrice, dStrike, dRate, dTime, loc_CurrentGuess, dYield)
                loc_CurrentVega = Vega(dPrice, dStrike, dRate, dTime, loc_CurrentGuess, dYield)

                If i > 99 Then Return 0

            End While

            Return loc_CurrentGuess

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Black-Scholes price of a European call with continuous yield dYield: S·e^(-qT)·N(d1) -
    ''' K·e^(-rT)·N(d2). IVCall calls it repeatedly.
    ''' </summary>
    Public Function blsCall(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try

            Dim d1, d2 As Double

            ' With zero volatility or zero time, the division gives Infinity or NaN under
            ' floating-point rules instead of throwing, so the Catch does not run. Example: S = K
            ' = 100, r = q = 0, σ = 0.2, T = 1 gives d1 = 0.1, d2 = -0.1 and a call price of about
            ' 100·(0.5398 - 0.4602) ≈ 7.97.
            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + (dVolatility * dVolatility / 2)) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)

            ' Calculate the call price
            blsCall = dPrice * Math.Exp(-dYield * dTime) * CND(d1) - dStrike * Math.Exp(-dRate * dTime) * CND(d2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Put price K·e^(-rT)·N(-d2) - S·e^(-qT)·N(-d1). It uses the same d1 and d2 as blsCall, so the
    ''' two prices satisfy put-call parity with yield.
    ''' </summary>
    Public Function blsPut(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double
        Try

            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)

            ' The Put Price
            blsPut = dStrike * Math.Exp(-dRate * dTime) * CND(-d2) - dPrice * Math.Exp(-dYield * dTime) * CND(-d1)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sensitivity of the call price to the underlying: e^(-qT)·N(d1), which lies between 0 and
    ''' e^(-qT).
    ''' </summary>
    Public Function DeltaCall(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double
        Try

            Dim d1 As Double

            ' The Call Delta
            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            DeltaCall = Math.Exp(-dYield * dTime) * CND(d1)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Put delta e^(-qT)·(N(d1) - 1), equal to the call delta minus e^(-qT), so it lies between
    ''' -e^(-qT) and 0.
    ''' </summary>
    Public Function DeltaPut(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try

            Dim d1 As Double

            ' The Put Delta
            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            DeltaPut = Math.Exp(-dYield * dTime) * (CND(d1) - 1)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Second derivative of price with respect to the underlying. It is the same for calls and
    ''' puts, and it divides by S·σ·√T, so a zero in any of those gives Infinity or NaN.
    ''' </summary>
    Public Function Gamma(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal Volatility As Double, _
                    ByVal Yield As Double) As Double

        Try

            Dim d1 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - Yield + Volatility * Volatility / 2) * dTime) / (Volatility * Math.Sqrt(dTime))
            Gamma = Math.Exp(-Yield * dTime) * phi(d1) / (dPrice * Volatility * Math.Sqrt(dTime))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Price sensitivity to volatility, shared by calls and puts. The final /100 expresses it per
    ''' one volatility point, which is why IVCall and IVPut divide their Newton step by 100 again.
    ''' </summary>
    Public Function Vega(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try

            Dim d1 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            Vega = dPrice * Math.Exp(-dYield * dTime) * phi(d1) * Math.Sqrt(dTime) / 100

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Call theta: decay from volatility, from discounting of the strike, and from the yield term.
    ''' The /365 turns the annual rate into a per-day change.
    ''' </summary>
    Public Function ThetaCall(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try

            Dim d1, d2 As Double


            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            ' The yield term adds q·S·e^(-qT)·N(d1), so a higher dividend yield makes the daily
            ' call decay less negative.
            ThetaCall = (-Math.Exp(-dYield * dTime) * dPrice * phi(d1) * dVolatility / (2 * Math.Sqrt(dTime)) - dRate * dStrike * Math.Exp(-dRate * dTime) * CND(d2) + dYield * dPrice * Math.Exp(-dYield * dTime) * CND(d1)) / 365

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Put theta, also per day through /365. The discount and yield terms use N(-d2) and N(-d1)
    ''' with the signs reversed from the call.
    ''' </summary>
    Public Function ThetaPut(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try

            Dim d1, d2 As Double


            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            ThetaPut = (-Math.Exp(-dYield * dTime) * dPrice * phi(d1) * dVolatility / (2 * Math.Sqrt(dTime)) + dRate * dStrike * Math.Exp(-dRate * dTime) * CND(-d2) - dYield * dPrice * Math.Exp(-dYield * dTime) * CND(-d1)) / 365

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Call sensitivity to the interest rate: K·T·e^(-rT)·N(d2). It has no scaling, so it is per
    ''' unit of rate, not per point.
    ''' </summary>
    Public Function RhoCall(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            RhoCall = dStrike * dTime * Math.Exp(-dRate * dTime) * CND(d2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Put rho: -K·T·e^(-rT)·N(-d2). It is always non-positive for non-negative strike and time.
    ''' </summary>
    Public Function RhoPut(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            RhoPut = -dStrike * dTime * Math.Exp(-dRate * dTime) * CND(-d2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Second derivative of price with respect to volatility. It equals the unscaled vega times
    ''' d1·d2/σ, so it changes sign where d1 or d2 crosses zero.
    ''' </summary>
    Public Function Volga(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            Volga = dPrice * Math.Exp(-dYield * dTime) * phi(d1) * Math.Sqrt(dTime) * d1 * d2 / dVolatility

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Cross sensitivity of delta to volatility: -e^(-qT)·phi(d1)·d2/σ. It is shared by calls and
    ''' puts and does not depend on the price level S.
    ''' </summary>
    Public Function Vanna(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            Vanna = -Math.Exp(-dYield * dTime) * phi(d1) * d2 / dVolatility

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Call charm: -q·e^(-qT)·N(d1) plus the phi(d1) term over 2·T·σ·√T. With zero time, that
    ''' denominator is zero and the result is Infinity or NaN.
    ''' </summary>
    Public Function CharmCall(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            CharmCall = -dYield * Math.Exp(-dYield * dTime) * CND(d1) + Math.Exp(-dYield * dTime) * phi(d1) * (2 * (dRate - dYield) * dTime - d2 * dVolatility * Math.Sqrt(dTime)) / (2 * dTime * dVolatility * Math.Sqrt(dTime))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Put charm: it uses the same phi(d1) term as CharmCall and replaces the yield term with
    ''' +q·e^(-qT)·N(-d1). The two results therefore differ by exactly q·e^(-qT).
    ''' </summary>
    Public Function CharmPut(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            CharmPut = dYield * Math.Exp(-dYield * dTime) * CND(-d1) + Math.Exp(-dYield * dTime) * phi(d1) * (2 * (dRate - dYield) * dTime - d2 * dVolatility * Math.Sqrt(dTime)) / (2 * dTime * dVolatility * Math.Sqrt(dTime))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Color: -e^(-qT)·phi(d1)/(2·S·T·σ·√T) times the bracket 2qT + 1 + (2(r-q)T -
    ''' d2·σ·√T)·d1/(σ·√T). It uses the same time and volatility denominators as gamma, so zero
    ''' inputs give Infinity or NaN.
    ''' </summary>
    Public Function Color(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            Color = -Math.Exp(-dYield * dTime) * (phi(d1) / (2 * dPrice * dTime * dVolatility * Math.Sqrt(dTime))) * (2 * dYield * dTime + 1 + (2 * (dRate - dYield) * dTime - d2 * dVolatility * Math.Sqrt(dTime)) * d1 / (dVolatility * Math.Sqrt(dTime)))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sensitivity of the call price to the strike: -e^(-rT)·N(d2). It lies between -e^(-rT) and 0.
    ''' </summary>
    Public Function DualDeltaCall(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            DualDeltaCall = -Math.Exp(-dRate * dTime) * CND(d2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Put strike sensitivity e^(-rT)·N(-d2). It is DualDeltaCall plus e^(-rT).
    ''' </summary>
    Public Function DualDeltaPut(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            DualDeltaPut = Math.Exp(-dRate * dTime) * CND(-d2)

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Second derivative of price with respect to the strike. It uses phi(d2) and divides by K
    ''' instead of S, and it is the same for calls and puts.
    ''' </summary>
    Public Function DualGamma(ByVal dPrice As Double, _
                    ByVal dStrike As Double, _
                    ByVal dRate As Double, _
                    ByVal dTime As Double, _
                    ByVal dVolatility As Double, _
                    ByVal dYield As Double) As Double

        Try
            Dim d1, d2 As Double

            d1 = (Math.Log(dPrice / dStrike) + (dRate - dYield + dVolatility * dVolatility / 2) * dTime) / (dVolatility * Math.Sqrt(dTime))
            d2 = d1 - dVolatility * Math.Sqrt(dTime)
            DualGamma = Math.Exp(-dRate * dTime) * phi(d2) / (dStrike * dVolatility * Math.Sqrt(dTime))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Adjusted sample skewness: the sum of cubed z-scores times n/((n-1)(n-2)). For example, {1,
    ''' 2, 3} gives z-scores of -1, 0 and 1, so the result is 0.
    ''' </summary>
    Public Function Skewness(ByVal arr As Single()) As Double
        Try

            Dim avg, stdev As Single
            Dim n As Integer
            Dim sumup As Double
            Dim i As Integer

            avg = Mean(arr)
            ' The standard deviation comes from Var, which divides by n - 1, so this is the sample
            ' standard deviation. If all values are equal, stdev is 0 and the z-scores are NaN.
            stdev = Var(arr) ^ 0.5
            n = arr.Length
            sumup = 0.0
            For i = 0 To n - 1
                sumup += ((arr(i) - avg) / stdev) ^ 3
            Next
            ' The VB / operator divides in Double, so with two values (n - 2 = 0) the factor is
            ' Infinity and the result is Infinity or NaN instead of an exception.
            Return sumup * (n / ((n - 1) * (n - 2)))

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Sample excess kurtosis, so a normal-like sample gives values near 0. At least four values
    ''' are needed, because the n - 3 denominator is zero otherwise.
    ''' </summary>
    Public Function Kurtosis(ByVal arr As Single()) As Double
        Try

            Dim avg, stdev As Single
            Dim n As Integer
            Dim sumup As Double
            Dim i As Integer

            avg = Mean(arr)
            stdev = Var(arr) ^ 0.5
            n = arr.Length
            sumup = 0.0
            For i = 0 To n - 1
                sumup += ((arr(i) - avg) / stdev) ^ 4
            Next
            ' CDbl keeps the products in Double. Example: for {1, 2, 3, 4}, the sum of z^4 is
            ' 3.69, times 20/6 is 12.3, minus 27/2 = 13.5, giving -1.2.
            Return sumup * (CDbl(n) * (n + 1) / (CDbl(n - 1) * (n - 2) * (n - 3))) - (3 * (n - 1) ^ 2) / (CDbl(n - 2) * (n - 3))

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Arithmetic mean, accumulated in Single precision, so large arrays lose low-order digits. An
    ''' empty array divides 0 by 0 and gives NaN.
    ''' </summary>
    Public Function Mean(ByVal Arr() As Single) As Single
        Try
            Dim Sum As Single
            Dim n As Integer

            Sum = 0#
            For n = 0 To Arr.Length - 1
                Sum = Sum + Arr(n)
            Next n

            ' Single division by zero gives NaN instead of throwing. A Nothing array throws inside
            ' the loop instead, which is logged, and 0 is returned.
            Mean = Sum / (Arr.Length)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sample standard deviation. UBound(Arr) equals Length - 1 for a zero-based array, so the
    ''' result matches Var(Arr) ^ 0.5. For example, {1, 2, 3} gives sqrt(2/2) = 1.
    ''' </summary>
    Public Function StdDev(ByVal Arr() As Single) As Single
        Try

            Dim avg As Single
            Dim sumup As Double
            Dim n As Integer

            avg = Mean(Arr)
            sumup = 0.0#
            For n = 0 To Arr.Length - 1
                sumup = sumup + ((Arr(n) - avg) ^ 2)
            Next n

            ' A single-element array makes UBound 0, so the result is NaN from 0/0.
            StdDev = CType(Math.Sqrt(sumup / UBound(Arr)), Single)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Sample variance, dividing the squared deviations by n - 1. Skewness, Kurtosis and StdDev all
    ''' rely on that same denominator.
    ''' </summary>
    Public Function Var(ByVal arr() As Single) As Single
        Try

            Dim avg As Single
            Dim sumup As Double
            Dim n As Integer

            avg = Mean(arr)
            sumup = 0.0#
            n = arr.Length
            For i As Integer = 0 To n - 1
                sumup = sumup + ((arr(i) - avg) ^ 2)
            Next

            ' For {1, 2, 3, 4}, the squared deviations sum to 5 and the variance is 5/3 ≈ 1.667.
            ' With one element, n - 1 is 0 and the result is NaN.
            Var = CType(sumup / (n - 1), Single)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

End Class
