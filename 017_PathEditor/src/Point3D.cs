/*
 * Holds x, y and z as doubles behind plain getter and setter methods with no checks; a new
 * instance starts at 0, 0, 0.
 */
namespace PathEditor
{
    public class Point3D
    {
        private double x, y, z;

        public Point3D()
        {
        }
        public double getX()
        {
            return x;
        }
        public double getY()
        {
            return y;
        }
        public double getZ()
        {
            return z;
        }
        public void setX(double xx)
        {
            x = xx;
        }
        public void setY(double yy) {
            y = yy;
        }
        public void setZ(double zz) {
            z = zz;
        }
    }
}
