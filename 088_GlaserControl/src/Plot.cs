/*
 * Converts the diagram samples into pixel-space polylines. CoordRange holds a data box, and Plot
 * builds its coordinate list through a subclass override, finds the bounds, pads y by 5 percent
 * and maps values to pixels. The three subclasses plot temperature, partial or saturated vapour
 * pressure against sd. The temperature curve uses its own range, while both pressure curves must
 * be given the shared range.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

namespace GlaserControl {
	/// <summary>
	/// A zero span on either axis is widened by 1 so the pixel mapping never divides by zero; for
	/// example, yMin=yMax=20 gives 20 to 21 with a ySize of 1.
	/// </summary>
	struct CoordRange {
		public double xMax, yMax, xMin, yMin, ySize, xSize;
		
		public CoordRange(double xMin, double xMax, double yMin, double yMax) {
			this.xMax = xMax;
			this.yMax = yMax;
			this.xMin = xMin;
			this.yMin = yMin;
			if (xMax == xMin) {
				++this.xMax;
			}
			if (yMax == yMin) {
				++this.yMax;
			}
			this.ySize = this.yMax - this.yMin;
			this.xSize = this.xMax - this.xMin;
		}
		
		/// <summary>
		/// Returns the smallest box containing both ranges, and the constructor recomputes the
		/// sizes.
		/// </summary>
		public static CoordRange GetLimits(CoordRange range1, CoordRange range2) {
			double xMax = (range1.xMax > range2.xMax) ? range1.xMax : range2.xMax;
			double yMax = (range1.yMax > range2.yMax) ? range1.yMax : range2.yMax;
			
			double xMin = (range1.xMin < range2.xMin) ? range1.xMin : range2.xMin;
			double yMin = (range1.yMin < range2.yMin) ? range1.yMin : range2.yMin;
			
			return new CoordRange(xMin, xMax, yMin, yMax);
		}
	}

	abstract class Plot {
		protected List<CPoint> myCoordinates;
		public CoordRange CR;
		
		/// <summary>
		/// Builds the coordinates first because finding the limits reads myCoordinates, then pads y
		/// by 5 percent.
		/// </summary>
		public Plot(List<CGlaserPoint> glaserCoords) {
			InitialiseCoordinates(glaserCoords);
			InitialiseCoordinateLimits();
			AdustCoordinateLimits(0.05);
		}
		
		public abstract void DrawCurve(Graphics myGraph, Rectangle rect, CoordRange? myCR = null);
		public abstract void InitialiseCoordinates(List<CGlaserPoint> glaserCoords);
		
		/// <summary>
		/// Starts from the first coordinate, so an empty list throws ArgumentOutOfRangeException.
		/// The scan raises xMax and yMax and lowers yMin only for values that did not raise yMax;
		/// xMin stays at the first point's parameter.
		/// </summary>
		public void InitialiseCoordinateLimits() {
			double xMax = myCoordinates[0].myParameter;
			double yMax = myCoordinates[0].myVariable;
			double xMin = xMax;
			double yMin = yMax;
			
			foreach (CPoint p in myCoordinates) {
				if (p.myParameter > xMax) {
					xMax = p.myParameter;
				}
				if (p.myVariable > yMax) {
					yMax = p.myVariable;
				} else {
					if (p.myVariable < yMin) {
						yMin = p.myVariable;
					}
				}
			}
			
			CR = new CoordRange(xMin, xMax, yMin, yMax);
		}
		
		/// <summary>
		/// With percent 0.05, a y range of 0 to 100 becomes -5 to 105.
		/// </summary>
		public void AdustCoordinateLimits(double percent) {
			CR.yMin -= (CR.ySize) * percent;
			CR.yMax += (CR.ySize) * percent;
		}
		
		/// <summary>
		/// Linear map: with xMin 0, xSize 4, Left 100 and Width 400, the value 1 maps to 200.
		/// Convert.ToInt32 rounds halves to even.
		/// </summary>
		public static int MapXToPixel(double pOS, CoordRange cr, Rectangle rect) {
			return rect.Left + Convert.ToInt32((pOS - cr.xMin) * rect.Width / cr.xSize);
		}
		
		/// <summary>
		/// Inverted so larger values rise: with a range of 0 to 100, Bottom 287 and Height 187, the
		/// value 50 gives 93.5, which rounds to 94, so the pixel is 193.
		/// </summary>
		public static int MapYToPixel(double pOS, CoordRange cr, Rectangle rect){
			return rect.Bottom - Convert.ToInt32((pOS - cr.yMin) * rect.Height / cr.ySize);
		}
	}
	
	class TemperaturePoints : Plot {
		public Pen myPen;
		
		public TemperaturePoints(List<CGlaserPoint> glaserCoords, Pen pen) : base(glaserCoords) {
			myPen = pen;
		}
		
		public override void InitialiseCoordinates(List<CGlaserPoint> glaserCoords) {
			myCoordinates = new List<CPoint>();
			foreach (CGlaserPoint p in glaserCoords) {
				myCoordinates.Add(new CPoint(p.sd, p.temperature));
			}
		}
		
		/// <summary>
		/// Ignores myCR and uses its own CR, so temperature gets its own scale. An x2 of 0 means no
		/// previous point, so the first point only seeds the position and each later point draws a
		/// segment.
		/// </summary>
		public override void DrawCurve(Graphics myGraph, Rectangle rect, CoordRange? myCR = null) {
			int x1, y1, x2=0, y2=0;
			foreach (CPoint p in myCoordinates) {
				x1 = MapXToPixel(p.myParameter, CR, rect);
				y1 = MapYToPixel(p.myVariable, CR, rect);
				if (x2 != 0) {
					myGraph.DrawLine(myPen, x2, y2, x1, y1);
				}
				x2 = x1;
				y2 = y1;
			}
		}
	}
	
	class PVPPoints : Plot {
		public Pen myPen;
		
		public PVPPoints(List<CGlaserPoint> glaserCoords, Pen pen) : base(glaserCoords) {
			myPen = pen;
		}
		
		public override void InitialiseCoordinates(List<CGlaserPoint> glaserCoords) {
			myCoordinates = new List<CPoint>();
			
			foreach (CGlaserPoint p in glaserCoords) {
				myCoordinates.Add(new CPoint(p.sd, p.partialVP));
			}
		}
		
		public override void DrawCurve(Graphics myGraph, Rectangle rect, CoordRange? myCR = null) {
			int x1, y1, x2=0, y2=0;
			foreach (CPoint p in myCoordinates) {
				// The cast requires a range, so calling without one throws
				// InvalidOperationException; Display passes the shared cr so both pressure curves
				// align.
				x1 = MapXToPixel(p.myParameter, (CoordRange)myCR, rect);
				y1 = MapYToPixel(p.myVariable, (CoordRange)myCR, rect);
				if (x2 != 0) {
					myGraph.DrawLine(myPen, x2, y2, x1, y1);
				}
				x2 = x1;
				y2 = y1;
			}
		}
	}

	class SVPPoints : Plot {
		public Pen myPen;

		public SVPPoints(List<CGlaserPoint> glaserCoords, Pen pen) : base(glaserCoords) {
			myPen = pen;
		}
		
		public override void InitialiseCoordinates(List<CGlaserPoint> glaserCoords) {
			myCoordinates = new List<CPoint>();
			
			foreach (CGlaserPoint p in glaserCoords) {
				myCoordinates.Add(new CPoint(p.sd, p.saturatedVP));
			}
		}
		
		public override void DrawCurve(Graphics myGraph, Rectangle rect, CoordRange? myCR = null) {
			int x1, y1, x2=0, y2=0;
			foreach (CPoint p in myCoordinates) {
				// Like PVPPoints, this needs the shared range and joins points in list order.
				x1 = MapXToPixel(p.myParameter, (CoordRange)myCR, rect);
				y1 = MapYToPixel(p.myVariable, (CoordRange)myCR, rect);
				if (x2 != 0) {
					myGraph.DrawLine(myPen, x2, y2, x1, y1);
				}
				x2 = x1;
				y2 = y1;
			}
		}
	}
}
