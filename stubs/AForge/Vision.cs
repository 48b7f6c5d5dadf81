// Stand-in for AForge.NET 2.2 and Accord.NET 2.x vision: motion detection against a background model, Haar-feature object
// detection with a small hand-made face cascade, and Camshift colour tracking.
using System;
using System.Collections.Generic;
using System.Drawing;
using AForge.Imaging;
using AForge.Math.Geometry;
using Accord.Imaging;
using Accord.Vision.Motion;

namespace Accord.Vision.Motion
{
    /// <summary>Finds the pixels of a frame that changed.</summary>
    public interface IMotionDetector
    {
        /// <summary>The share of the last frame's pixels that changed, 0 to 1.</summary>
        float MotionLevel { get; }
        /// <summary>One flag a pixel, row after row: True where the frame changed.</summary>
        bool[] ProcessFrame(UnmanagedImage frame);
    }

    /// <summary>Works on the changed pixels a detector found, for example marking them on the frame.</summary>
    public interface IMotionProcessing
    {
        void ProcessFrame(UnmanagedImage frame, bool[] motion);
    }
}

namespace AForge.Vision.Motion
{
    /// <summary>Runs a detector and a processing on each frame.</summary>
    public class MotionDetector
    {
        private readonly IMotionDetector detector;
        private readonly IMotionProcessing processing;

        public MotionDetector(IMotionDetector detector, IMotionProcessing processing)
        {
            this.detector = detector;
            this.processing = processing;
        }

        /// <summary>Finds the motion in the frame, marks it on the frame and returns its level (the share of pixels that changed).</summary>
        public float ProcessFrame(Bitmap image)
        {
            var frame = UnmanagedImage.FromManagedImage(image);
            var motion = detector.ProcessFrame(frame);
            processing?.ProcessFrame(frame, motion);
            using (var marked = frame.ToManagedImage())
            using (var g = Graphics.FromImage(image))
                g.DrawImageUnscaled(marked, 0, 0);
            return detector.MotionLevel;
        }
    }

    /// <summary>
    /// Compares each frame's brightness with a background that moves one step a frame towards what the camera sees; a pixel
    /// differing by more than DifferenceThreshold is motion. The first frame is the background.
    /// </summary>
    public class SimpleBackgroundModelingDetector : IMotionDetector
    {
        private int[] background;

        private const int DifferenceThreshold = 15;
        public float MotionLevel { get; private set; }

        public bool[] ProcessFrame(UnmanagedImage frame)
        {
            var motion = new bool[frame.Width * frame.Height];
            bool first = background == null || background.Length != motion.Length;
            if (first) background = new int[motion.Length];
            int changed = 0;
            for (int y = 0, i = 0; y < frame.Height; y++)
                for (int x = 0; x < frame.Width; x++, i++)
                {
                    int grey = frame.Grey(x, y);
                    if (first) background[i] = grey;
                    if (System.Math.Abs(grey - background[i]) > DifferenceThreshold) { motion[i] = true; changed++; }
                    background[i] += System.Math.Sign(grey - background[i]);
                }
            MotionLevel = (float)changed / motion.Length;
            return motion;
        }
    }

    /// <summary>Splits the frame into a grid and marks (every other pixel in red) the cells where enough pixels changed.</summary>
    public class GridMotionAreaProcessing : IMotionProcessing
    {
        private const int GridWidth = 16, GridHeight = 16;
        private const float MotionAmountToHighlight = 0.15f;
        private static readonly Color HighlightColor = Color.Red;

        public void ProcessFrame(UnmanagedImage frame, bool[] motion)
        {
            for (int row = 0; row < GridHeight; row++)
                for (int column = 0; column < GridWidth; column++)
                {
                    int left = column * frame.Width / GridWidth, right = (column + 1) * frame.Width / GridWidth;
                    int top = row * frame.Height / GridHeight, bottom = (row + 1) * frame.Height / GridHeight;
                    int changed = 0;
                    for (int y = top; y < bottom; y++)
                        for (int x = left; x < right; x++)
                            if (motion[y * frame.Width + x]) changed++;
                    if (changed <= MotionAmountToHighlight * (right - left) * (bottom - top)) continue;
                    for (int y = top; y < bottom; y++)
                        for (int x = left + (y & 1); x < right; x += 2)
                            frame.SetPixel(x, y, HighlightColor);
                }
        }
    }
}

namespace Accord.Vision
{
    /// <summary>Finds objects in images.</summary>
    public interface IObjectDetector
    {
        Rectangle[] ProcessFrame(UnmanagedImage image);
    }
}

namespace Accord.Vision.Detection
{
    public enum ObjectDetectorSearchMode { Default, Single, NoOverlap, Average }

    public enum ObjectDetectorScalingMode { GreaterToSmaller, SmallerToGreater }

    /// <summary>A rectangle of a Haar-like feature, in the cascade's window units, with its weight.</summary>
    internal class HaarRectangle
    {
        public HaarRectangle(int x, int y, int width, int height, double weight) { X = x; Y = y; Width = width; Height = height; Weight = weight; }
        public int X { get; }
        public int Y { get; }
        public int Width { get; }
        public int Height { get; }
        public double Weight { get; }
    }

    /// <summary>
    /// A stage of a cascade: one Haar-like feature (the weighted mean brightness of its rectangles, divided by the window's
    /// standard deviation) that must exceed the threshold.
    /// </summary>
    internal class HaarStage
    {
        public HaarStage(double threshold, params HaarRectangle[] rectangles) { Threshold = threshold; Rectangles = rectangles; }
        public double Threshold { get; }
        public HaarRectangle[] Rectangles { get; }
    }

    /// <summary>An object's cascade: its window size and the stages a window must pass.</summary>
    public class HaarCascade
    {
        protected HaarCascade(int width, int height) { Width = width; Height = height; }
        internal int Width { get; }
        internal int Height { get; }
        internal List<HaarStage> Stages { get; } = new List<HaarStage>();

        /// <summary>True when the window at (x, y) with that width passes every stage. Flat windows (deviation under 10) never pass.</summary>
        internal bool Classify(IntegralImage2 image, int x, int y, int width)
        {
            double scale = (double)width / Width;
            int height = (int)(Height * scale);
            double area = width * height, mean = image.GetSum(x, y, width, height) / area;
            double deviation = System.Math.Sqrt(System.Math.Max(0, image.GetSum2(x, y, width, height) / area - mean * mean));
            if (deviation < 10) return false;
            foreach (var stage in Stages)
            {
                double value = 0;
                foreach (var r in stage.Rectangles)
                {
                    int w = System.Math.Max(1, (int)(r.Width * scale)), h = System.Math.Max(1, (int)(r.Height * scale));
                    value += r.Weight * image.GetSum(x + (int)(r.X * scale), y + (int)(r.Y * scale), w, h) / (w * h);
                }
                if (value / deviation < stage.Threshold) return false;
            }
            return true;
        }
    }

    /// <summary>
    /// Slides the cascade's window over the image at every scale from the largest that fits down to the minimum size (or the
    /// other way), each scale the last divided by the factor, and returns the windows that pass (Single: the first).
    /// </summary>
    public class HaarObjectDetector : Accord.Vision.IObjectDetector
    {
        private readonly HaarCascade cascade;
        private readonly int minSize;
        private readonly ObjectDetectorSearchMode searchMode;
        private readonly float scaleFactor;
        private readonly ObjectDetectorScalingMode scalingMode;

        public HaarObjectDetector(HaarCascade cascade, int minSize, ObjectDetectorSearchMode searchMode, float scaleFactor, ObjectDetectorScalingMode scalingMode)
        {
            this.cascade = cascade;
            this.minSize = minSize;
            this.searchMode = searchMode;
            this.scaleFactor = scaleFactor;
            this.scalingMode = scalingMode;
        }

        public Rectangle[] ProcessFrame(UnmanagedImage image)
        {
            var integral = new IntegralImage2(image);
            var sizes = new List<int>();
            for (double size = System.Math.Min(image.Width, image.Height * cascade.Width / (double)cascade.Height); size >= minSize; size /= scaleFactor)
                sizes.Add((int)size);
            if (scalingMode == ObjectDetectorScalingMode.SmallerToGreater) sizes.Reverse();
            var found = new List<Rectangle>();
            foreach (int width in sizes)
            {
                int height = width * cascade.Height / cascade.Width, step = System.Math.Max(1, width / cascade.Width);
                for (int y = 0; y + height <= image.Height; y += step)
                    for (int x = 0; x + width <= image.Width; x += step)
                        if (cascade.Classify(integral, x, y, width))
                        {
                            found.Add(new Rectangle(x, y, width, height));
                            if (searchMode == ObjectDetectorSearchMode.Single) return found.ToArray();
                        }
            }
            return found.ToArray();
        }
    }
}

namespace Accord.Vision.Detection.Cascades
{
    /// <summary>
    /// A small frontal-face cascade on a 20x20 window: the eyes darker than the cheeks, the forehead and the bridge of the
    /// nose, and the mouth darker than the skin above it.
    /// </summary>
    public class FaceHaarCascade : HaarCascade
    {
        public FaceHaarCascade() : base(20, 20)
        {
            HaarRectangle LeftEye() => new HaarRectangle(3, 5, 5, 3, -1);
            HaarRectangle RightEye() => new HaarRectangle(12, 5, 5, 3, -1);
            Stages.Add(new HaarStage(1, new HaarRectangle(3, 9, 5, 3, 1), LeftEye()));
            Stages.Add(new HaarStage(1, new HaarRectangle(12, 9, 5, 3, 1), RightEye()));
            Stages.Add(new HaarStage(1, new HaarRectangle(8, 5, 4, 3, 1), LeftEye()));
            Stages.Add(new HaarStage(1, new HaarRectangle(8, 5, 4, 3, 1), RightEye()));
            Stages.Add(new HaarStage(1, new HaarRectangle(5, 1, 10, 3, 1), new HaarRectangle(3, 5, 14, 3, -1)));
            Stages.Add(new HaarStage(1, new HaarRectangle(6, 11, 8, 3, 1), new HaarRectangle(6, 15, 8, 3, -1)));
        }
    }
}

namespace Accord.Vision.Tracking
{
    public enum CamshiftMode { RGB, HSL, Mixed }

    /// <summary>A tracked object: its window, centre and angle (radians, of its major axis).</summary>
    public class TrackingObject
    {
        public Rectangle Rectangle { get; internal set; }
        public AForge.IntPoint Center { get; internal set; }
        internal float Angle { get; set; }

        /// <summary>The object's major axis: through its centre at its angle, as long as its window's longer side.</summary>
        public LineSegment GetAxis()
        {
            float half = System.Math.Max(Rectangle.Width, Rectangle.Height) / 2f;
            float dx = half * (float)System.Math.Cos(Angle), dy = half * (float)System.Math.Sin(Angle);
            return new LineSegment(new AForge.Point(Center.X - dx, Center.Y - dy), new AForge.Point(Center.X + dx, Center.Y + dy));
        }
    }

    /// <summary>
    /// Camshift: the colour histogram of the first search window (16 levels a channel) is projected back onto each frame;
    /// mean shift moves the window to the centre of that probability, whose mass sets the window size (Conservative: the
    /// height is the width times AspectRatio) and whose second moments the angle.
    /// </summary>
    public class Camshift
    {
        private float[] histogram;

        public CamshiftMode Mode { get; set; } = CamshiftMode.RGB;
        public bool Conservative { get; set; }
        public float AspectRatio { get; set; } = 1;
        public Rectangle SearchWindow { get; set; }
        public TrackingObject TrackingObject { get; } = new TrackingObject();

        private static int Bin(UnmanagedImage image, int x, int y)
        {
            int i = y * image.Stride + x * 3;
            return (image.Data[i + 2] >> 4) << 8 | (image.Data[i + 1] >> 4) << 4 | image.Data[i] >> 4;
        }

        public void ProcessFrame(UnmanagedImage frame)
        {
            var window = Rectangle.Intersect(SearchWindow, new Rectangle(0, 0, frame.Width, frame.Height));
            if (window.Width < 1 || window.Height < 1) return;
            if (histogram == null)
            {
                histogram = new float[4096];
                for (int y = window.Top; y < window.Bottom; y++)
                    for (int x = window.Left; x < window.Right; x++) histogram[Bin(frame, x, y)]++;
                float max = 0;
                foreach (var count in histogram) max = System.Math.Max(max, count);
                for (int i = 0; i < histogram.Length; i++) histogram[i] /= max;
            }
            double m00 = 0, m10 = 0, m01 = 0, m20 = 0, m02 = 0, m11 = 0;
            for (int iteration = 0; iteration < 10; iteration++)
            {
                m00 = m10 = m01 = m20 = m02 = m11 = 0;
                for (int y = window.Top; y < window.Bottom; y++)
                    for (int x = window.Left; x < window.Right; x++)
                    {
                        double p = histogram[Bin(frame, x, y)];
                        m00 += p; m10 += p * x; m01 += p * y; m20 += p * x * x; m02 += p * y * y; m11 += p * x * y;
                    }
                if (m00 <= 0) return;
                int cx = (int)(m10 / m00), cy = (int)(m01 / m00);
                var moved = Rectangle.Intersect(new Rectangle(cx - window.Width / 2, cy - window.Height / 2, window.Width, window.Height), new Rectangle(0, 0, frame.Width, frame.Height));
                bool still = System.Math.Abs(moved.X - window.X) < 1 && System.Math.Abs(moved.Y - window.Y) < 1;
                window = moved;
                if (still || window.Width < 1 || window.Height < 1) break;
            }
            if (m00 <= 0) return;
            double xc = m10 / m00, yc = m01 / m00;
            double a = m20 / m00 - xc * xc, b = 2 * (m11 / m00 - xc * yc), c = m02 / m00 - yc * yc;
            int width = System.Math.Max(1, (int)(2 * System.Math.Sqrt(m00)));
            int height = Conservative ? (int)(width * AspectRatio) : (int)(width * 1.2);
            SearchWindow = new Rectangle((int)xc - width / 2, (int)yc - height / 2, width, height);
            TrackingObject.Rectangle = SearchWindow;
            TrackingObject.Center = new AForge.IntPoint((int)xc, (int)yc);
            TrackingObject.Angle = (float)(0.5 * System.Math.Atan2(b, a - c));
        }
    }
}
