/*
 * Builds a tree of parenthesized filter groups and renders it as one condition string.
 * FilterGroupManager keeps a cursor: OpenGroup adds a child under it, starting from the root.
 * AddFilter sets that group's condition and operator, and CloseGroup moves the cursor back up.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace Milerel.DataServices.Common.Interfaces
{
	public class FilterGroup
	{
		String ExpOperator;
		String FilterCondition;
		public bool isFirstFilterGroup;
		StringBuilder sb;

		public void AddFilter(string colName, string op, string value, string expOp)
		{
			// Each call replaces the group's earlier condition, so a group holds one condition;
			// the value is quoted as given.
			FilterCondition = String.Format("{0} {1} '{2}'", colName, GetOp(op), value);
			ExpOperator = expOp;
		}

		public List<FilterGroup> Children = new List<FilterGroup>();
		public FilterGroup Parent = null;

		string GetOp(string op)
		{
			switch (op)
			{
				case "Equals":
					return "=";
				case "LessThan":
					return "<";
				case "GreaterThan":
					return ">";
				case "LessThanOrEqual":
					return "<=";
				case "GreaterThanOrEqual":
					return ">=";
				case "NotEqualTo":
					return "<>";
				default:
					return String.Format("[ERROR: Invalid Operator '{0}']",op);
			}
		}
		public void RenderAtBeginning(string s)
		{
			sb.Insert(0, s);
		}

		public String Render()
		{
			/*
			 *  And (. (LocationCode = 'FI0001') (Description like 'NJ%'))
			 * Works
			 * 
			 * And (LocationCode = 'FI0001') (Description like 'NJ%')
			 * Fails
			 */
			sb = new StringBuilder();

			// This step writes into an ancestor's builder, which exists only after that ancestor's
			// own Render has run, so rendering must start at the root. Example: group A with And
			// containing group B with Or makes the root text begin "OrAnd ( ".
			if (isFirstFilterGroup)
			{

				FilterGroup lastFilterGroup = this;

				// traverse to the top of the group tree
				while (lastFilterGroup.isFirstFilterGroup)
				{
					lastFilterGroup = lastFilterGroup.Parent;
				}

				// render the filter operator of each group
				// at the beginning of the statement
				
				lastFilterGroup.RenderAtBeginning(ExpOperator);
			}
			else
			{
				sb.Append(ExpOperator);
			}
			
			
			sb.Append(" ( ");
			sb.Append(FilterCondition);

			foreach (var f in Children)
			{                    
			  sb.Append(f.Render());
			}
			sb.Append(" ) ");
			
			return sb.ToString();
		}
	}

	public class FilterGroupManager
	{
		FilterGroup root = new FilterGroup();

		FilterGroup current;

		public void OpenGroup()
		{
			if (current == null)
			{
				current = root;
			}
			var fg = new FilterGroup();
			fg.Parent = current;
			current.Children.Add(fg);

			// Only a group's first child is flagged, so later siblings write their operator
			// inline.
			if (current.Children.Count == 1)
				fg.isFirstFilterGroup = true;

			current = fg;
		}

		public void CloseGroup()
		{
			if (current != null)
			{
				current = current.Parent;

				if (current == null)
				{
					current = root;
				}
			}
		}

		public void AddFilter(string colName, string op, string value, string expOp)
		{
			if(current != null)
				current.AddFilter(colName, op, value, expOp);
		}

		public string GetTranslatedCondition()
		{
			var s = root.Render();

			var i = s.IndexOf("And", StringComparison.OrdinalIgnoreCase);
			// Removes the first case-insensitive match of "And" anywhere in the text, so "OrAnd (
			// …" becomes "Or ( …".
			return i >= 0 ? s.Remove(i, 3) : s;
		}
	}
}
