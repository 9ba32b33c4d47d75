Namespace GalroNex
  Public Module RandomExtension

    ''' <summary>
    ''' Random instance methods are not synchronized. Use this shared instance from one thread at a
    ''' time.
    ''' </summary>
    Public ReadOnly RandomSharedInstance As New Random

    ' Method Name        : NextUniform
    ' Purpose            : Convert a Uniform Sample to a double (Real) value with uniform distribution between Min and Max
    ' Parameters Comment : Random | Instance of Random class | IN | VAL | ByRef | Random
    '                    : Min | Smallest real value that method can generate | IN | VAL | ByRef | Double
    '                    : Max | Largest real value that method can generate | IN | VAL | ByRef | Double
    ' Returns            : Double

    Public Function NextUniform(Random As Random, Min As Double, Max As Double) As Double
      'Usage: value = NextUniform(Random, 0, 1)
      'Samples from a distribution that is uniform distributed between Min(0) and Max(1)
      'Precondition: Min (lower bound) must be less than Max (upper bound)

      If Min > Max Then Throw New ArgumentOutOfRangeException("Min must be less than or equal to Max.")

      Dim Range = Max - Min
      ' NextDouble is in [0, 1), so the result is in [Min, Max). Example: Min 2, Max 5, draw 0.5
      ' gives 3.5.
      Return Min + Range * Random.NextDouble()

    End Function

    Public Function NextDouble(Random As Random, Min As Double, Max As Double) As Double
      'Usage: value = NextDouble(Random, 0, 1)
      'Samples from a distribution that is uniform distributed between Min(0) and Max(1)
      'Precondition: Min (lower bound) must be less than Max (upper bound)

      Return NextUniform(Random, Min, Max)

    End Function

    ''' <summary>
    ''' The range starts at zero, so Max must not be negative. The result is in [0, Max).
    ''' </summary>
    Public Function NextDouble(Random As Random, Max As Double) As Double
      'Usage: value = NextDouble(Random, Max)
      'Samples from a distribution that is uniform distributed between 0 and Max
      'Precondition: Max must be greater than or equal to Zero

      If Max < 0 Then Throw New ArgumentOutOfRangeException("Max must not be less than zero.")

      Return NextUniform(Random, 0, Max)

    End Function

    ' Method Name        : NextGauss
    ' Purpose            : Convert a Uniform Sample to a double (Real) value with a normal distribution with 
    '                      mean µ and standard deviation σ
    ' Parameters Comment : Random | Instance of Random class | IN | VAL | ByRef | Random
    '                    : µ | (mu) : Mean of the Gaussian distribution | IN | VAL | ByRef | Double
    '                    : σ | (sigma) : Standard Deviation of the Gaussian distribution | IN | VAL | ByRef | Double
    ' Returns            : Double

    Public Function NextGauss(Random As Random, µ As Double, σ As Double) As Double

      'Algorithm is the polar form of the Box-Muller transformation
      'Resources: 
      '           Kalos, M.H. and Whitlock, P.A. (1986), Monte Carlo Methods, Volume 1: Basics, John Wiley & Sons, USA
      '           https://en.wikipedia.org/wiki/Marsaglia_polar_method
      '           https://en.wikipedia.org/wiki/Box%E2%80%93Muller_transform

      'Usage: value = NextGauss(rng, 3.2, 1.1)
      'µ: Mean of the Gaussian distribution (mu)
      'σ: Standard Deviation of the Gaussian distribution (sigma of the Normal Curve)
      'Returns numbers (Double) following Gaussian Distribution

      Dim x As Double, y As Double, r2 As Double

      ' This is a rejection loop that keeps only points strictly inside the unit circle, about
      ' 78.5% (π/4) of tries.
      Do
        'The first part of the method that generates solution of a circle  
        'x and y coordinates are generated uniform random numbers on the interval -1 to 1 
        x = 2 * Random.NextDouble() - 1
        y = 2 * Random.NextDouble() - 1

        'r is the hypotenuse, so r2 is the squared hypotenuse and it has a restricted range 
        'The circle is the unit circle centered at zero, and only the points inside the circle 
        'have a square of the distance from the origin less than 1.
        r2 = x * x + y * y

      Loop Until r2 < 1


      'The second part of the method converts the output from the first part, which is a circle of randomly distributed points 
      'to a normal distribution by using a simple transformation.

      Dim Mult As Double = Math.Sqrt(-2 * Math.Log(r2) / r2)

      ' Z is a standard normal value (mean 0, deviation 1). Only x is used, so each call consumes
      ' at least two NextDouble draws.
      Dim Z As Double = x * Mult

      ' This scales and shifts Z. Example: µ 3.2, σ 1.1, Z 1.0 gives 4.3.
      Return µ + Z * σ

    End Function

    ' Method Name        : NextLong
    ' Purpose            : Convert a Uniform Sample to a long (integer) value with uniform distribution between Min and Max (long)
    ' Parameters Comment : Random | Instance of Random class | IN | VAL | ByRef | Random
    '                    : Min | Smallest real value that method can generate | IN | VAL | ByRef | Long
    '                    : Max | Largest real value that method can generate | IN | VAL | ByRef | Long
    ' Returns            : Long


    Public Function NextLong(Random As Random, Min As Long, Max As Long) As Long
      'A wrapper to NextUniform but in Long
      'Usage: Dim x = NextLong(Random, 0, 10)

      If Min > Max Then Throw New ArgumentOutOfRangeException("Min must be less than or equal to Max.")

      Dim u As Double
      Dim Range As Decimal

      ' The subtraction is done in Decimal, so a range wider than Long still fits.
      Range = CDec(Max) - Min

      'Double comprise an integral part and a fractional part of 15 significant decimal digits
      'For example, the value 1234567890.1234567890 is approximated as 1234567890.12345678.
      'There can still be overflow, problems but not so many when converting Long back to Double
      'Result is of Type Double and represents only the whole part of the result, fractional part is returned as zero
      u = Random.NextDouble()

      ' Decimal times Double yields a Double, so precision is about 15-16 digits. Since u is below
      ' 1, the result lies in [Min, Max) and Max is returned only when Min equals Max. Example:
      ' Min 0, Max 10, u 0.73 gives Truncate(7.3) = 7.
      Return Math.Truncate(Range * u) + Min

    End Function


    ''' <summary>
    '''  Returns a random DateTime (Year, Month, Day, Hour, Minute, Second, Millisecond) within a defined range (Min, Max)
    ''' </summary>
    ''' <param name="Random">This instance of a <see cref="Random"/> class.</param>
    ''' <param name="Min">The <see cref="DateTime"/> indicating the inclusive lower bound of the random range.</param>
    ''' <param name="Max">The <see cref="DateTime"/> indicating the exclusive upper bound of the random range.</param>
    ''' <returns>A <see cref="DateTime"/> representing the random date generated.</returns>
    Public Function NextDateTime(Random As Random, Min As Date, Max As Date) As Date

      If Min > Max Then Throw New ArgumentOutOfRangeException("Min must be less than or equal to Max.")
      ' The result lies in [Min.Ticks, Max.Ticks). New Date(ticks) has Kind Unspecified whatever
      ' the Kind of Min and Max.
      Return New Date(NextLong(Random, Min.Ticks, Max.Ticks))
    End Function

    ''' <summary>
    ''' Returns a random DateTime (Year, Month, Day) within a defined range (Min, Max)
    ''' </summary>
    ''' <param name="Random">This instance of a <see cref="Random"/> class.</param>
    ''' <param name="Min">The <see cref="DateTime"/> indicating the inclusive lower bound of the random range.</param>
    ''' <param name="Max">The <see cref="DateTime"/> indicating the exclusive upper bound of the random range.</param>
    ''' <returns>A <see cref="DateTime"/> representing the random date generated.</returns>
    Public Function NextDate(Random As Random, Min As Date, Max As Date) As Date
      ' Both bounds are cut to midnight and Max stays exclusive, so the day of Max is never
      ' returned unless Min and Max fall on the same day. The final .Date drops the random time of
      ' day.
      Return NextDateTime(Random, Min.Date, Max.Date).Date
    End Function
  End Module
End Namespace
