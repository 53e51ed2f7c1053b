using System;
using System.CodeDom;
using System.ComponentModel.Design.Serialization;

namespace Solvonex.Design
{
	/// <summary>
	/// Writes a component's code between LoadingBegin() and LoadingEnd(), as
	/// "this.label6.LoadingBegin(); ...assignments... this.label6.LoadingEnd();", so the control
	/// sizes and checks itself once, after all its properties are set. The code itself comes from the
	/// default serializer of the component's base type; reading code back is CodeDomSerializer's own,
	/// which runs the two calls like any other statement.
	/// </summary>
	public class LoadBeginEndSerializer : CodeDomSerializer
	{
		#region Public Methods
		/// <summary>
		/// The statements of a component with public LoadingBegin/LoadingEnd methods are wrapped in
		/// calls to them; other objects keep the default code.
		/// </summary>
		public override object Serialize(IDesignerSerializationManager manager, object value)
		{
			object codeObject = GetBaseSerializer(manager, value.GetType()).Serialize(manager, value);
			CodeStatementCollection statements = codeObject as CodeStatementCollection;
			if ((statements == null) || (value.GetType().GetMethod("LoadingBegin", Type.EmptyTypes) == null))
				return codeObject;

			CodeExpression target = base.SerializeToExpression(manager, value);
			if (target == null)
				return codeObject;
			// The heading comments and the creation statement stay first, so the calls go on a
			// created object.
			int index = 0;
			while ((index < statements.Count) && IsHeading(statements[index]))
				index++;
			statements.Insert(index, new CodeExpressionStatement(new CodeMethodInvokeExpression(target, "LoadingBegin")));
			statements.Add(new CodeExpressionStatement(new CodeMethodInvokeExpression(target, "LoadingEnd")));
			return statements;
		}
		#endregion

		#region Private Methods
		/// <summary>
		/// The serializer registered for the first base type that does not name this one.
		/// </summary>
		private CodeDomSerializer GetBaseSerializer(IDesignerSerializationManager manager, Type type)
		{
			Type baseType = type;
			CodeDomSerializer serializer = this;
			while ((serializer == this) || (serializer is LoadBeginEndSerializer))
			{
				baseType = baseType.BaseType;
				serializer = (CodeDomSerializer)manager.GetSerializer(baseType, typeof(CodeDomSerializer));
			}
			return serializer;
		}

		private static bool IsHeading(CodeStatement statement)
		{
			CodeAssignStatement assign = statement as CodeAssignStatement;
			// A property set to a new object ("x.Location = new Point(..)") is no heading.
			return (statement is CodeCommentStatement) || ((assign != null) && (assign.Right is CodeObjectCreateExpression) && !(assign.Left is CodePropertyReferenceExpression));
		}
		#endregion
	}
}
