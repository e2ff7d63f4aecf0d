-- Blank profile database (profile_db_new.sdf); the program copies it to profile_db.sdf on first start.
CREATE TABLE profile (profile_key nvarchar(50) PRIMARY KEY, answers ntext, note ntext, market nvarchar(10), language nvarchar(10), prim_concern nvarchar(10), sec_concern nvarchar(10));
