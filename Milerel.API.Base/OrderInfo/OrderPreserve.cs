namespace Milerel.API.Base.OrderInfo
{
	/// <summary>
	/// This class will help in preserving the column data on the order detail as type find for objects would through validation
	/// issues. Its main purpose is to save the current values of the items on the order. The object is instantiated and its
	/// methods and properties will always be called from the OrderDetail.PreserveValues and OrderDetail.RestoreValues methods.
	/// </summary>
    [System.SerializableAttribute]
    public class OrderPreserve: System.IDisposable
	{
		/// <summary>
        /// Exposes the data stored in the _KeyTypeList dictionary. This member stores the datatype of the columns of the order items.
		/// </summary>
		private System.Collections.Generic.Dictionary<string, string> _KeyTypeList;

		/// <summary>
		/// Exposes the data stored in the _OrderItemTypeList dictionary. This member stores the values of the columns of the order items.
		/// </summary>
        private System.Collections.Generic.Dictionary<string, object> _OrderItemTypeList;


		/// <summary>
		/// Intialically creates the dictionaries used to preserve values.
		/// </summary>
        public OrderPreserve()
		{
            _OrderItemTypeList = new System.Collections.Generic.Dictionary<string, object>();
            _KeyTypeList = new System.Collections.Generic.Dictionary<string, string>();	
		}

			


		/// <summary>
		/// This function will take the input and return the value corresponding to that.
		/// </summary>
		/// <param name="Key">Proper name of the column of the object.</param>
        /// <param name="OrderLineNumber">Line number of the order item.</param>
        /// <param name="IsOriginal">If this is true returns a booleen as Boolean type, if false returns a Y or N specified in Boolean type</param>
		/// <returns>Returns the value stored corresponding to the input.</returns>
        public object GetValue(string Key, int OrderLineNumber, bool IsOriginal)
        {
			// Stored values are keyed as "<line>_<column>", so line 3 column ORDER_QTY becomes
			// "3_ORDER_QTY"; the type map is keyed by column name alone and is shared by all
			// lines.
			string _Key = OrderLineNumber + "_" + Key;

            if (!_OrderItemTypeList.ContainsKey(_Key))
			{
				// A column whose type is known but has no stored value for this line gets the
				// type's default, so a DBNull that was never stored comes back as 0, MinValue,
				// false or null.
				if(_KeyTypeList.ContainsKey(Key))
				{
					switch (_KeyTypeList[Key])
					{
						case "Int32": return 0;
						case "Int64": return 0L;
						case "String": return null;
						case "DateTime": return System.DateTime.MinValue;
						case "Boolean": return false;
						case "Decimal" : return 0m;
					}
                }
			
				// Unknown columns, and known columns whose type is not in the switch, return null.
				return null ;
			}
			else
			{
				
				// A stored value implies the column was added through Add, which always records
				// its type, so this index does not throw while both maps are filled together.
				if (((string) _KeyTypeList[Key]) == "Boolean")
				{
					if (IsOriginal == false)
					{
						// Boolean columns are stored as the raw row value; with IsOriginal false
						// they are read as text and only "Y" gives true, so a stored true (text
						// "True") gives false here.
						return GetBooleanString(System.Convert.ToString(_OrderItemTypeList[_Key]));
					}
					else
					{
						return _OrderItemTypeList[_Key];
					}
				}
				else
				{
					return _OrderItemTypeList[_Key];
				}
			}
		}

		/// <summary>
		/// This function will take the input and return the value corresponding to that.
		/// </summary>
		/// <param name="Key">Proper name of the column of the object.</param>
        /// <param name="OrderLineNumber">Line number of the order item.</param>
		/// <returns>Returns the value stored corresponding to the input.</returns>
        public object GetValue(string Key, int OrderLineNumber)
		{
			// The short form always takes the Y/N reading of Boolean columns.
			return this.GetValue(Key, OrderLineNumber, false);
		}
		
			
		/// <summary>
		/// Used to save the value of the column after the caller has changed the value. 
		/// </summary>
		/// <param name="Key">Proper name of the column of the object.</param>
		/// <param name="Value">The value changed by caller.</param>
        /// <param name="OrderLineNumber">Line number of the order item.</param>
        public void SetValue(string Key, int OrderLineNumber, object Value)
		{
			string _Key = OrderLineNumber + "_" + Key;
			
			if (_OrderItemTypeList.ContainsKey(_Key))
			{
                // DBNull removes the stored entry, so a later GetValue returns the type default
                // rather than DBNull.
                if (Value != (object)System.DBNull.Value)
				{
					_OrderItemTypeList[_Key] = Value;
				}
				else
				{
					_OrderItemTypeList.Remove(_Key);
				}
			}

			else if(_KeyTypeList.ContainsKey(Key))
			{
                AddOrderColumn(_Key, Value);
            }
		}

		/// <summary>
		/// Clears the dictionaries save previously.
		/// </summary>
		public void Clear()
		{
			if(_KeyTypeList != null)
			{
				_KeyTypeList.Clear();
			}
			// Clear empties both maps but keeps the instances, so the object can be reused; after
			// Dispose this line throws because the map has been set to null.
			_OrderItemTypeList.Clear();
	
		}
		
		/// <summary>
		/// Sets the values in both the dictionaries.
		/// </summary>
		/// <param name="Key">Proper name of the column of the object.</param>
		/// <param name="Value">The value of the column as found in the db.</param>
		/// <param name="TypeString">The type of the column of the object.</param>
        /// <param name="OrderLine">Line number of the order.</param>
        public void Add(string Key, object Value, string TypeString, int OrderLine)
        {
			string _Key = null;
			_Key = OrderLine + "_" + Key;
            // AddOrderColumn uses Dictionary.Add, so calling Add twice for the same line and
            // column throws; callers check ContainsKey first.
            AddOrderColumn(_Key, Value);
			// The first type recorded for a column name wins for every line.
			AddKeyColumns(Key, TypeString);
		}
		
		
		/// <summary>
		/// Checks if the internal dictionaries contains the input.
		/// </summary>
        /// <param name="Key">Proper name of the column of the object.</param>
        /// <param name="OrderLineNumber">Line number of the order.</param>
		/// <returns>True if type dictionaries contains, false otherwise.</returns>
        public bool ContainsKey(string Key, int OrderLineNumber)
		{
			string _Key = null;//Key and Line Number
            _Key = OrderLineNumber + "_" + Key;
            return _OrderItemTypeList.ContainsKey(_Key);
		}
		
		/// <summary>
		/// returns the count of internal list of _OrderItemTypeList
		/// </summary>
		/// <returns>Int. as count</returns>
        public int Count()
        {
            return _OrderItemTypeList.Count;
        }


		/// <summary>
		/// Saves the values of columns on the object.
		/// </summary>
		/// <param name="BusinessObject">The order object.</param>
        /// <param name="OrderLineNumber">Line number of the order item.</param>
        public void PreserveObject(Milerel.API.Core.BusinessObject BusinessObject, int OrderLineNumber)
        {
			//If header information need to be saved, then clears all data. This is required b'coz the
			//Add method will simply add to the existing data and thus lead to errors. Also the client
            //will always save the header last, and thus prevents exceptions to be thrown for Commit method

            if (OrderLineNumber == 0)
			{
				this.Clear();
			}

			short _I = 0;
			Milerel.API.Core.ValuePropertyInfo _PropertyInfo;
            string _CheckValue = null;
			
			// Only value-type properties are kept; Input properties are kept from their Value as
			// text, others from the source row under their own column type.
			for(_I = 0; _I <= (BusinessObject.Schema.ValueProperties.Count - 1); _I++)
			{
				_PropertyInfo = BusinessObject.Schema.ValueProperties[_I] as Milerel.API.Core.ValuePropertyInfo;
				
				if(_PropertyInfo.IsValueType)
				{
					if((_PropertyInfo.ColumnName != null))
					{
						if(_PropertyInfo.PropertyType == TIMSS.Enumerations.PropertyTypeEnum.Input)
						{
							_CheckValue = _PropertyInfo.Value;
						
							if (this.ContainsKey(_PropertyInfo.Name, OrderLineNumber) == false)
							{
								// Input values are always recorded with type "String", so their
								// missing-value default is null.
								this.Add(_PropertyInfo.Name, _CheckValue, "String", OrderLineNumber);
							}
							else
							{
								SetValue(_PropertyInfo.Name, OrderLineNumber, _CheckValue);
							}
						}
						else
						{
							if (this.ContainsKey(_PropertyInfo.Name, OrderLineNumber) == false)
							{
								Add(_PropertyInfo.Name, BusinessObject.SourceRow[_PropertyInfo.ColumnName],
                                    _PropertyInfo.Type.Name, OrderLineNumber);
							}
							else 
							{
								SetValue(_PropertyInfo.Name, OrderLineNumber, BusinessObject.SourceRow[_PropertyInfo.ColumnName]);
							}
						}
					}
					else if(_PropertyInfo.PropertyType == TIMSS.Enumerations.PropertyTypeEnum.Input)
					{
						_CheckValue = _PropertyInfo.Value;
						
						if (ContainsKey(_PropertyInfo.Name, OrderLineNumber) == false)
						{
							Add(_PropertyInfo.Name, _CheckValue, "String", OrderLineNumber);
						}
						else 
						{
							SetValue(_PropertyInfo.Name, OrderLineNumber, _CheckValue);
						}
					}
				}
			}
		}
		
		/// <summary>
		/// Restores the values on the object
		/// </summary>
		/// <param name="BusinessObject">The current order object.</param>
        /// <param name="OrderLineNumber">Line number of the order item.</param>
        /// <remarks>
		/// This will not validate the properties of the object and just restore the values. As we are supposedly restoring
		/// the same values that the object had, there should be no need for that.
		/// </remarks>
        public void RestoreObject(Milerel.API.Core.BusinessObject BusinessObject, int OrderLineNumber)
        {
			short _I = 0;
			Milerel.API.Core.ValuePropertyInfo _PropertyInfo;
			
			for(_I = 0; _I <= (BusinessObject.Schema.ValueProperties.Count - 1); _I++)
			{
				_PropertyInfo = BusinessObject.Schema.ValueProperties[_I] as Milerel.API.Core.ValuePropertyInfo;
				
				if(_PropertyInfo.IsValueType)
				{
					if((_PropertyInfo.ColumnName != null) )
					{
                        // Columns with no stored value for this line, including those stored as
                        // DBNull, are left as they are on the object.
                        if (ContainsKey(_PropertyInfo.Name, OrderLineNumber))
						{
							
							if(_PropertyInfo.PropertyType == TIMSS.Enumerations.PropertyTypeEnum.Input)
							{
                                // Input values are set without change tracking; they were stored
                                // as text, so the Y/N reading has no effect unless the type was
                                // recorded as Boolean.
                                _PropertyInfo.SetValue(this.GetValue(_PropertyInfo.Name, OrderLineNumber), TIMSS.Enumerations.ValuePropogationFlags.Copy);
							}
							else
							{
                                // Row columns are written back with IsOriginal true, so Boolean
                                // columns get the value exactly as it was read from the row.
                                BusinessObject.SourceRow[_PropertyInfo.ColumnName] = GetValue(_PropertyInfo.Name, OrderLineNumber, true);
                            }
						}
					}
				}
			}
		}
		
		/// <summary>
		/// Converts Y or N to True or False.
		/// </summary>
		/// <param name="value">Y or N</param>
		/// <returns>True or False</returns>
		private bool GetBooleanString(string value)
		{
			if(value == "Y")
			{
				return true;
			}
			else
			{
				return false;
			}
		}

		
		/// <summary>
		/// Adds the value to _OrderItemTypeList.
		/// </summary>
		/// <param name="columnName">Property name with Line Number.</param>
		/// <param name="columnValue">Value.</param>
        private void AddOrderColumn(string columnName, object columnValue)
        {
            // DBNull is never stored; the absence of the key stands for it.
            if (columnValue != (object)System.DBNull.Value)
            {
                _OrderItemTypeList.Add(columnName, columnValue);
            }
		}
		
		
		/// <summary>
		/// Adds the value ton _KeyTypeList.
		/// </summary>
		/// <param name="columnName">Proper name of the column of the object.</param>
        /// <param name="columnType">Type of the column.</param>
        private void AddKeyColumns(string columnName, string columnType)
		{
			if(!_KeyTypeList.ContainsKey(columnName))
			{
				_KeyTypeList.Add(columnName, columnType);
			}
			
		}




        #region IDisposable Support
        private bool disposedValue = false; // To detect redundant calls

        public void Dispose()
        {
            Dispose(true);
            System.GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposedValue)
            {
                if (disposing)
                {
                }

                // Both maps are cleared and set to null on the first call only; later calls do
                // nothing.
                Clear();
				_KeyTypeList = null;
				_OrderItemTypeList = null;

            }
            this.disposedValue = true;
        }
        
         #endregion
    }
}
