/*
 * Turns a drop-down choice into a value. The command word is the text between the first '<' and
 * the first '>', matched case-insensitively as NEW, GET FROM CLIPBOARD... or NULL. Success is the
 * return value, the result goes into returnObject, and failures set errMessage.
 */
using System;
using System.Windows.Forms;

using System.Reflection;
using ClassMaster.Runtime;
using ClassMaster.Services;

namespace IxbeRix.Controls
{
	static class ObjectDisplayUtility
	{
		#region METHODS

		internal static bool TryProcessEditDropDown(string selectedValue, Type editType, ref object returnObject, ref string errMessage)
		{
			int			leftBrace  = selectedValue.IndexOf("<");
			int			rightBrace = selectedValue.IndexOf(">");
			string		res        = String.Empty;
			ConstructorInfo[]
						rets;
			ClassMasterRuntime
						cmRuntime;
			IClipboardService
						clip;

			// Example: "<New>" gives "New", which matches NEW. With no braces, res stays empty and
			// falls through to false. A '>' before the '<' gives a negative length, and Substring
			// throws.
			if (leftBrace > -1 && rightBrace > -1)
				res = selectedValue.Substring(leftBrace + 1, rightBrace - leftBrace - 1);

			switch (res.ToUpper())
			{
				case "NEW":
					rets = editType.GetConstructors();

					if (rets != null)
					{
						foreach (ConstructorInfo curRet in rets)
						{
							if (curRet.GetParameters().Length == 0)
							{
								returnObject = curRet.Invoke(null);
								break;
							}
						}
					}

					// This fails when no parameterless constructor set returnObject.
					if (returnObject == null)
					{
						errMessage = "Unable to create a new " + editType.ToString() + " there is no parameterless constructor.";
						return false;
					}
					return true;
				case "GET FROM CLIPBOARD...":
					cmRuntime  = new ClassMasterRuntime();
					clip = cmRuntime.GetService(typeof(IClipboardService)) as IClipboardService;
					if (clip != null)
					{
						returnObject = clip.GetFromClipboard();
						return returnObject != null;
					}
					errMessage = "Clipboard service unavailable.";
					return false;
				case "NULL":
					// Returns success without assigning returnObject, so the caller keeps whatever
					// value it passed in.
					return true;
			}
			return false;
		}
		#endregion
	}
}
