-- The empty Manufacturing database at version 7 (DB.gconstCurrentDBVersion). The build makes
-- Manufacturing.sdf beside the exe from this script when none is there.
Create Table DBVersion (Version int);
Insert Into DBVersion (Version) Values (7);

Create Table Category (ID integer Not Null Primary Key Autoincrement, Name nvarchar(100) Not Null, Parent int Not Null Default 0);

Create Table Part (ID integer Not Null Primary Key Autoincrement, Name nvarchar(100) Not Null, Category int Not Null Default 0, Tag tinyint Not Null Default 0, Virtual bit Not Null Default 0, Stock float Not Null Default 0, Description ntext, Code nvarchar(100), Notes ntext, ReserveStockLevel float Not Null Default 0, LowStockLevel float Not Null Default 0);

Create Table Supplier (ID integer Not Null Primary Key Autoincrement, Name nvarchar(100) Not Null, Notes ntext);

Create Table PartSupplier (ID integer Not Null Primary Key Autoincrement, Part int Not Null, Supplier int Not Null, [Index] int Not Null Default 0, Cost float Not Null Default 0, Code nvarchar(100), Notes ntext, MOQ float Not Null Default 0, MOQAppliesIncrementally bit Not Null Default 1, Constraint FK_PartSupplier_Part Foreign Key (Part) References Part(ID) On Delete Cascade, Constraint FK_PartSupplier_Supplier Foreign Key (Supplier) References Supplier(ID) On Delete Cascade);
Create Index IDX_PartSupplier_Part On PartSupplier (Part);

-- Column order as the recursive query in PartAssembly.GetChildrenRecursive lists them.
Create Table AssemblyPart (ID integer Not Null Primary Key Autoincrement, Quantity float Not Null Default 1, Optional tinyint Not Null Default 0, Stock float Not Null Default 0, Part int Not Null, Parent int Not Null, Notes ntext, Constraint FK_AssemblyPart_Part Foreign Key (Part) References Part(ID) On Delete Cascade);
Create Index IDX_AssemblyPart_Part On AssemblyPart (Part);
Create Index IDX_AssemblyPart_Parent On AssemblyPart (Parent);

Create Table PartStockMovement (ID integer Not Null Primary Key Autoincrement, Part int Not Null, Quantity float Not Null Default 0, Date datetime Not Null, Supplier int, PartAssembledInto int, Reason nvarchar(32) Not Null Default '', Constraint FK_PartStockMovement_Part Foreign Key (Part) References Part(ID) On Delete Cascade, Constraint FK_PartStockMovement_Supplier Foreign Key (Supplier) References Supplier(ID) On Delete Set Null);
Create Index IDX_PartStockMovement_Part On PartStockMovement (Part);

Create Table ShoppingList (ID integer Not Null Primary Key Autoincrement, Name nvarchar(100) Not Null, Date datetime Not Null, Filter tinyint Not Null Default 7);

Create Table ShoppingListPart (ID integer Not Null Primary Key Autoincrement, ShoppingList int Not Null, Part int Not Null, Get float Not Null Default 0, PartSAF float Not Null Default 0, Constraint FK_ShoppingListPart_ShoppingList Foreign Key (ShoppingList) References ShoppingList(ID) On Delete Cascade, Constraint FK_ShoppingListPart_Part Foreign Key (Part) References Part(ID) On Delete Cascade);
Create Index IDX_ShoppingListPart_Part On ShoppingListPart (Part);

Create Table DynamicShoppingListPart (ID integer Not Null Primary Key Autoincrement, Part int Not Null, Required float Not Null Default 0, Enabled bit Not Null Default 1, Constraint FK_DynamicShoppingListPart_Part Foreign Key (Part) References Part(ID) On Delete Cascade);

Create Table ActiveUser (UserName nvarchar(100) Not Null, MachineName nvarchar(100) Not Null, SyncRequired bit Not Null Default 0);
