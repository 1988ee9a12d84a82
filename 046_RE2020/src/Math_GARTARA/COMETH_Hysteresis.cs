namespace RE2020.Math_GARTARA ;

/// <summary>
/// Fonction Hysteresis
/// </summary>
internal class COMETH_Hysteresis
{
  private COMETH_Point m_A;

  /// <summary>
  /// Sommet A
  /// </summary>
  public COMETH_Point A => m_A;

  private COMETH_Point m_B;

  /// <summary>
  /// Sommet B
  /// </summary>
  public COMETH_Point B => m_B;

  private COMETH_Point m_C;

  /// <summary>
  /// Sommet C
  /// </summary>
  public COMETH_Point C => m_C;

  private COMETH_Point m_D;

  /// <summary>
  /// Sommet D
  /// </summary>
  public COMETH_Point D => m_D;

  /// <summary>
  /// Holds the pair chosen by the last call. When x_t equals x_t_1 neither branch runs and that
  /// pair is reused.
  /// </summary>
  private COMETH_Point_Bracket l_Couple = new COMETH_Point_Bracket();

  #region Constructor
  /// <summary>
  /// Constructor of COMETH_Hysteresis 
  /// </summary>
  public COMETH_Hysteresis()
  {
    m_A = new COMETH_Point();
    m_B = new COMETH_Point();
    m_C = new COMETH_Point();
    m_D = new COMETH_Point();
  }

  /// <summary>
  /// Constructor of COMETH_Hysteresis 
  /// </summary>
  /// <param name="aA">A</param>
  /// <param name="aB">B</param>
  /// <param name="aC">C</param>
  /// <param name="aD">D</param>
  public COMETH_Hysteresis(COMETH_Point aA, COMETH_Point aB, COMETH_Point aC, COMETH_Point aD)
  {
    // Copies the points, so later changes to the arguments do not affect the curve.
    this.m_A = new COMETH_Point(aA);
    this.m_B = new COMETH_Point(aB);
    this.m_C = new COMETH_Point(aC);
    this.m_D = new COMETH_Point(aD);
  }
  #endregion

  /// <summary>
  /// Outside [Limb, Limh] the result is aRprot_max above and aRprot_min below. Inside, the ramps
  /// span 0.1 from the limit used.
  /// </summary>
  public double Run(double aTemp_Op_Limb, double aTemp_Op_Limh, double aRprot_min, double aRprot_max, double aTemp_op_h_1, double aTemp_op_h_2)
  {
    if (aTemp_op_h_1 > aTemp_Op_Limh)
    {
      return aRprot_max;
    }
    else if (aTemp_op_h_1 < aTemp_Op_Limb)
    {
      return aRprot_min;
    }
    else
    {
      if (aTemp_op_h_1 > aTemp_op_h_2)
      {
        if (aTemp_op_h_1 < aTemp_Op_Limh)
        {
          return aRprot_min;
        }
        else
        {
          return aRprot_min + (aTemp_op_h_1 - aTemp_Op_Limh) / ((aTemp_Op_Limh + 0.1) - aTemp_Op_Limh) * (aRprot_max - aRprot_min);
        }

      }
      else if (aTemp_op_h_1 <= aTemp_op_h_2)
      {
        if (aTemp_op_h_1 > aTemp_Op_Limb)
        {
          return aRprot_max;
        }
        else
        {
          return aRprot_min + (aTemp_op_h_1 - aTemp_Op_Limb) / ((aTemp_Op_Limb + 0.1) - aTemp_Op_Limb) * (aRprot_max - aRprot_min);
        }

      }
    }
    // Reached only when a comparison involves NaN.
    return 0.0;
  }

  public double Run(double x_t, double x_t_1)
  {




    // Outside [A.X, C.X] the result is A.Y or C.Y, whatever the direction.
    if (x_t <= m_A.X)
    {
      return m_A.Y;
    }
    if (x_t >= m_C.X)
    {
      return m_C.Y;
    }


    // Rising input interpolates on A–B up to B.X, then on B–C. Falling input uses A–D up to D.X,
    // then D–C.
    if (x_t_1 < x_t)
    {
      if (m_A.X < x_t && x_t <= m_B.X)
      {
        l_Couple.Couple_Point[0] = m_A;
        l_Couple.Couple_Point[1] = m_B;
      }
      else
      {
        l_Couple.Couple_Point[0] = m_B;
        l_Couple.Couple_Point[1] = m_C;
      }
    }
    else if (x_t < x_t_1)
    {
      if (m_A.X < x_t && x_t <= m_D.X)
      {
        l_Couple.Couple_Point[0] = m_A;
        l_Couple.Couple_Point[1] = m_D;
      }
      else
      {
        l_Couple.Couple_Point[0] = m_D;
        l_Couple.Couple_Point[1] = m_C;
      }
    }

    return l_Couple.Interpolate(x_t);
  }
}
