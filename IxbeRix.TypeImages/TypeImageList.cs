/*
 * Loads a set of icons from the control's own resources into an ImageList and gives each slot a
 * string key, so views that show reflected assemblies, namespaces, types and members can choose
 * icons by key. The constructor must run InitializeComponent before TypeImages returns a list. The
 * static Is* helpers sort a key into a category by looking it up in a small array of ImageKeys
 * constants that is rebuilt on every call.
 */
using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using System.ComponentModel;
using ClassMaster.Runtime;

namespace IxbeRix.TypeImages
{
	/// <summary>
	/// Design-time component whose control surface only carries ImagesList; callers read the icons
	/// through TypeImages and test keys with the static Is* helpers.
	/// </summary>
	[ToolboxBitmap(typeof(TypeImageList))]
	[Description("ImageList containing images for reflected type information.")]
	[Designer("System.Windows.Forms.Design.ImageListDesigner, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a")]
	public class TypeImageList : UserControl
    {
		/// <summary>
		/// Internal, so other code in the assembly can reach the list directly as well as through
		/// TypeImages.
		/// </summary>
		internal System.Windows.Forms.ImageList ImagesList;

		/// <summary>
		/// ImagesList was created with the components container, so disposing the container also
		/// releases the image list.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// When disposing is false, the container is left alone, because managed objects must
			// not be touched on that path.
			if (disposing)  if (components != null) components.Dispose();
			base.Dispose(disposing);
		}

		/// <summary>
		/// SetKeyName names slots by position, so each key shows the right picture only while the
		/// image stream keeps its order. TypeToIndex relies on slot 1 being "type".
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TypeImageList));
			this.ImagesList = new System.Windows.Forms.ImageList(this.components);
			this.SuspendLayout();
			// 
			// ImagesList
			// 
			this.ImagesList.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ImagesList.ImageStream")));
			this.ImagesList.TransparentColor = System.Drawing.Color.White;
			this.ImagesList.Images.SetKeyName(0, "assembly");
			this.ImagesList.Images.SetKeyName(1, "type");
			this.ImagesList.Images.SetKeyName(2, "method");
			this.ImagesList.Images.SetKeyName(3, "assemblies");
			this.ImagesList.Images.SetKeyName(4, "abstract");
			this.ImagesList.Images.SetKeyName(5, "field");
			this.ImagesList.Images.SetKeyName(6, "implementedinterfaces");
			this.ImagesList.Images.SetKeyName(7, "property");
			this.ImagesList.Images.SetKeyName(8, "methodstatic");
			this.ImagesList.Images.SetKeyName(9, "fieldprivate");
			this.ImagesList.Images.SetKeyName(10, "fieldprotected");
			this.ImagesList.Images.SetKeyName(11, "fieldinternal");
			this.ImagesList.Images.SetKeyName(12, "typeinternal");
			this.ImagesList.Images.SetKeyName(13, "typeprivate");
			this.ImagesList.Images.SetKeyName(14, "propertyprivate");
			this.ImagesList.Images.SetKeyName(15, "propertyprotected");
			this.ImagesList.Images.SetKeyName(16, "propertyinternal");
			this.ImagesList.Images.SetKeyName(17, "methodprivate");
			this.ImagesList.Images.SetKeyName(18, "methodinternal");
			this.ImagesList.Images.SetKeyName(19, "methodprotected");
			this.ImagesList.Images.SetKeyName(20, "error");
			this.ImagesList.Images.SetKeyName(21, "methodprotectedstatic");
			this.ImagesList.Images.SetKeyName(22, "methodprivatestatic");
			this.ImagesList.Images.SetKeyName(23, "methodinternalstatic");
			this.ImagesList.Images.SetKeyName(24, "propertystatic");
			this.ImagesList.Images.SetKeyName(25, "propertyprivatestatic");
			this.ImagesList.Images.SetKeyName(26, "propertyintstatic");
			this.ImagesList.Images.SetKeyName(27, "propertyprostatic");
			this.ImagesList.Images.SetKeyName(28, "fieldstatic");
			this.ImagesList.Images.SetKeyName(29, "fieldstaticint");
			this.ImagesList.Images.SetKeyName(30, "fieldstaticpriv");
			this.ImagesList.Images.SetKeyName(31, "fieldstaticpro");
			this.ImagesList.Images.SetKeyName(32, "abstractpriv");
			this.ImagesList.Images.SetKeyName(33, "abstractpro");
			this.ImagesList.Images.SetKeyName(34, "abstractint");
			this.ImagesList.Images.SetKeyName(35, "abstractstatic");
			this.ImagesList.Images.SetKeyName(36, "abstractstaticint");
			this.ImagesList.Images.SetKeyName(37, "abstractstaticpriv");
			this.ImagesList.Images.SetKeyName(38, "abstractstaticpro");
			this.ImagesList.Images.SetKeyName(39, "namespace");
			// 
			// TypeImageList
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.Transparent;
			this.Name = "TypeImageList";
			this.Size = new System.Drawing.Size(48, 33);
			this.ResumeLayout(false);

		}

		// Required designer variable.
		private System.ComponentModel.IContainer components = null;

		public TypeImageList() : base()
		{
			// Until this runs, ImagesList and TypeImages are null.
			InitializeComponent();
		}

		/// <summary>
		/// Hands out the same ImageList instance each time, so changes made through it show
		/// wherever it is used.
		/// </summary>
		[Editor("System.Windows.Forms.Design.ImageCollectionEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a",typeof(System.Drawing.Design.UITypeEditor))]
		[Browsable(false)]
		public ImageList TypeImages
		{
			get { return this.ImagesList; }
		}

		// COMMON CONVERSION FUNCTIONS.
		public static int TypeToIndex(Type sourceType)
		{
			// Index 1 is the image keyed "type", so every Type gets that icon whatever is passed.
			return 1; // Just return default.
		}
		/// <summary>
		/// Matching uses string equality through Array.IndexOf, so a key must match one entry
		/// exactly, including case.
		/// </summary>
		public static bool IsMethod(string keyName)
		{
			// Eight method keys, covering each access level with and without static.
			string[] imagesNames = {ImageKeys.Method, ImageKeys.MethodInternal,
					ImageKeys.MethodProtected, ImageKeys.MethodPrivate,ImageKeys.MethodStatic,
					ImageKeys.MethodProtectedStatic, ImageKeys.MethodPrivateStatic,
					ImageKeys.MethodInternalStatic};
			// IndexOf gives -1 when there is no match, so an unknown key returns false. A null key
			// also returns false unless an ImageKeys entry is itself null.
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		public static bool IsProperty(string keyName)
		{
			string[] imagesNames = {ImageKeys.Property, ImageKeys.PropertyInternal,
					ImageKeys.PropertyProtected, ImageKeys.PropertyPrivate,ImageKeys.PropertyStatic,
					ImageKeys.PropertyInternalStatic, ImageKeys.PropertyPrivateStatic,
					ImageKeys.PropertyProtectedStatic};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		/// <summary>
		/// Only the three type keys are listed; abstract keys are recognised by IsAbstract, not
		/// here.
		/// </summary>
		public static bool IsType(string keyName)
		{
			// For example, IsType(ImageKeys.Abstract) returns false even though abstract entries
			// are also types.
			string[] imagesNames = {ImageKeys.Type, ImageKeys.TypeInternal,
					ImageKeys.TypePrivate};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		public static bool IsAbstract(string keyName)
		{
			string[] imagesNames = {ImageKeys.Abstract,
					ImageKeys.AbstractPrivate, ImageKeys.AbstractInternal,
					ImageKeys.AbstractProtected,ImageKeys.AbstractStatic,
					ImageKeys.AbstractInternalStatic, ImageKeys.AbstractPrivateStatic,
					ImageKeys.AbstractProtectedStatic};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		public static bool IsNameSpace(string keyName)
		{
			// A single-entry array, so this is just an equality test against ImageKeys.Namespace.
			// The same holds for the assembly, assemblies, error and interface helpers below.
			string[] imagesNames = {ImageKeys.Namespace};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		public static bool IsAssembly(string keyName)
		{
			string[] imagesNames = {ImageKeys.Assembly};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		public static bool IsAssemblies(string keyName)
		{
			string[] imagesNames = {ImageKeys.Assemblies};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		public static bool IsError(string keyName)
		{
			string[] imagesNames = {ImageKeys.Error};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		public static bool IsField(string keyName)
		{
			// Like the method and property sets, this holds eight keys: plain, internal, protected
			// and private, each in an instance and a static form.
			string[] imagesNames = {ImageKeys.Field, ImageKeys.FieldInternal,
					ImageKeys.FieldProtected, ImageKeys.FieldPrivate, ImageKeys.FieldStatic,
					ImageKeys.FieldInternalStatic, ImageKeys.FieldPrivateStatic,
					ImageKeys.FieldProtectedStatic};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
		public static bool IsImplementedInterface(string keyName)
		{
			// Only the plural ImplementedInterfaces key is accepted.
			string[] imagesNames = {ImageKeys.ImplementedInterfaces};
			return Array.IndexOf(imagesNames, keyName) > -1;
		}
    }
}
