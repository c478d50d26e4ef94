-- The SCOTT schema's EMP table, in PostgreSQL in the Oracle server's place.
CREATE SCHEMA IF NOT EXISTS scott;
CREATE TABLE IF NOT EXISTS scott.emp (
  empno numeric(4) PRIMARY KEY,
  ename varchar(10),
  job varchar(9),
  mgr numeric(4),
  hiredate date,
  sal numeric(7,2),
  comm numeric(7,2),
  deptno numeric(2)
);
