// Stand-in for Eyeshot's blocks (see README): a block is a named list of entities, a block
// reference places it by name at a point with scales and a rotation. Nothing is drawn.
using System.Collections.Generic;
using System.Linq;
using devDept.Eyeshot.Entities;
using devDept.Geometry;

namespace devDept.Eyeshot
{
    public class Block
    {
        public Block(string name) : this(name, Point3D.Origin) { }

        public Block(string name, Point3D basePoint)
        {
            Name = name; BasePoint = basePoint;
        }

        public string Name { get; }
        public Point3D BasePoint { get; }
        public string Description { get; set; }
        public EntityList Entities { get; } = new EntityList();
    }

    public class BlockKeyedCollection : List<Block>
    {
        public Block this[string name] => this.First(b => b.Name == name);
        public bool Contains(string name) => this.Any(b => b.Name == name);
        public bool Remove(string name) => RemoveAll(b => b.Name == name) > 0;
    }

    /// <summary>What the renderer hands an entity while it draws a frame.</summary>
    public class DrawParams
    {
        public devDept.Graphics.RenderContextBase RenderContext { get; set; }
    }
}

namespace devDept.Eyeshot.Entities
{
    public class BlockReference : Entity
    {
        public BlockReference(double x, double y, double z, string blockName, double scaleX, double scaleY, double scaleZ, double rotation)
            : this(new Point3D(x, y, z), blockName, scaleX, scaleY, scaleZ, rotation) { }

        public BlockReference(Point3D insertionPoint, string blockName, double scaleX, double scaleY, double scaleZ, double rotation)
        {
            InsertionPoint = insertionPoint; BlockName = blockName; Rotation = rotation;
            Vertices = new[] { insertionPoint };
        }

        public Point3D InsertionPoint { get; }
        public string BlockName { get; }
        public double Rotation { get; }

        /// <summary>Called by the renderer once a frame while the model animates.</summary>
        protected virtual void Animate(int frameNumber) { }

        /// <summary>Called by the renderer to place the block before drawing it.</summary>
        public virtual void MoveTo(DrawParams data) { }
    }
}

namespace devDept.Geometry
{
    /// <summary>A rotation by an angle (radians) about an axis through the origin.</summary>
    public class Rotation : Transformation
    {
        public Rotation(double angle, Vector3D axis)
        {
            Rotation(angle, axis, Point3D.Origin);
        }
    }
}
